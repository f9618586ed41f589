using System;
using System.Windows.Forms;

namespace CommonProcessLib.CustomControl.DataGridViewMaskedTextBox
{
    /// <summary>
    /// マスク付きテキストボックスの、DataGridView編集コントロールクラスです
    /// </summary>
    public class DataGridViewMaskedTextBoxEditingControl : MaskedTextBox, IDataGridViewEditingControl
    {
        #region コンストラクタ
        /// <summary>
        /// DataGridViewMaskedTextBoxEditingControlのデフォルトコンストラクタです。
        /// </summary>
        public DataGridViewMaskedTextBoxEditingControl()
            : base()
        {
            this.TabStop = false;
        }
        #endregion

        #region IDataGridViewEditingControl メンバ
        /// <summary>
        /// 編集コントロールを含む DataGridView を取得または設定します。
        /// </summary>
        public DataGridView EditingControlDataGridView { get; set; }

        /// <summary>
        /// 編集コントロールが表示する書式設定された値を取得または設定します。
        /// </summary>
        public object EditingControlFormattedValue
        {
            get { return this.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting); }
            set { this.Text = (string)value; }
        }

        /// <summary>
        /// 編集しているセルの行インデックスを取得または設定します。
        /// </summary>
        public int EditingControlRowIndex { get; set; }

        /// <summary>
        /// 値が変更されたかどうかを取得または設定します。
        /// </summary>
        public bool EditingControlValueChanged { get; set; }

        /// <summary>
        /// 編集パネル上のマウスカーソルを取得します。
        /// </summary>
        public Cursor EditingPanelCursor
        {
            get { return base.Cursor; }
        }

        /// <summary>
        /// 値の変更時にコントロールの位置を直す必要があるかを取得します。
        /// </summary>
        public bool RepositionEditingControlOnValueChange
        {
            get { return false; }
        }

        /// <summary>
        /// セルのスタイルを編集コントロールに適用します。
        /// </summary>
        /// <param name="dataGridViewCellStyle">適用するスタイル</param>
        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            this.Font = dataGridViewCellStyle.Font;
            this.ForeColor = dataGridViewCellStyle.ForeColor;
            this.BackColor = dataGridViewCellStyle.BackColor;
        }

        /// <summary>
        /// キーを編集コントロールで処理するか、DataGridViewに渡すかを返します。
        /// </summary>
        /// <param name="keyData">押されたキー</param>
        /// <param name="dataGridViewWantsInputKey">DataGridViewが処理したい場合true</param>
        /// <returns>編集コントロールで処理する場合true</returns>
        public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Right:
                case Keys.End:
                    // The caret moves right inside the text; at its end the grid moves to the next cell.
                    return !(this.SelectionLength == 0 && this.SelectionStart == this.Text.Length);
                case Keys.Left:
                case Keys.Home:
                    return !(this.SelectionLength == 0 && this.SelectionStart == 0);
                case Keys.Delete:
                    return true;
                default:
                    return !dataGridViewWantsInputKey;
            }
        }

        /// <summary>
        /// 書式設定された値を返します。
        /// </summary>
        /// <param name="context">エラーのコンテキスト</param>
        /// <returns>表示している文字列</returns>
        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            return this.Text;
        }

        /// <summary>
        /// 編集の準備をします。
        /// </summary>
        /// <param name="selectAll">全選択する場合true</param>
        public void PrepareEditingControlForEdit(bool selectAll)
        {
            if (selectAll)
            {
                this.SelectAll();
            }
            else
            {
                this.SelectionStart = this.Text.Length;
            }
        }
        #endregion

        #region オーバーライドメソッド
        /// <summary>
        /// 文字列が変わったことをDataGridViewに通知します。
        /// </summary>
        /// <param name="e">イベントデータ</param>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            // Marks the cell dirty so the grid commits the edited text to the cell.
            if (this.EditingControlDataGridView != null)
            {
                this.EditingControlValueChanged = true;
                this.EditingControlDataGridView.NotifyCurrentCellDirty(true);
            }
        }
        #endregion
    }
}
