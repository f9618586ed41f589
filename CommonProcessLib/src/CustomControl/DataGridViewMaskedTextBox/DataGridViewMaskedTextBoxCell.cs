using System;
using System.Windows.Forms;

namespace CommonProcessLib.CustomControl.DataGridViewMaskedTextBox
{
    /// <summary>
    /// マスク付きテキストボックスの、DatagridViewテキストボックスセルクラスです
    /// </summary>
    public class DataGridViewMaskedTextBoxCell : DataGridViewTextBoxCell
    {
        #region コンストラクタ
        /// <summary>
        /// DataGridViewMaskedTextBoxCellのデフォルトコンストラクタです。
        /// </summary>
        public DataGridViewMaskedTextBoxCell()
            : base()
        {
        }
        #endregion

        #region オーバーライドメソッド

        /// <summary>
        /// ユーザーが編集している間、DataGridView コントロールがセルを表示するために使用するテキスト ボックス コントロールを初期化します。
        /// </summary>
        /// <param name="rowIndex">結果として生じるセルに入力する必要がある行インデックス。</param>
        /// <param name="initialFormattedValue">結果として生じるセルに入力する必要がある書式設定された値。</param>
        /// <param name="dataGridViewCellStyle">ボディーセルの初期の見え方を定義する System.Windows.Forms.DataGridViewCellStyle。</param>
        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            // On .NET the base call must run first so the editing control is set up; the mask and
            // text are then set on top of what it prepared. Mono's text-box cell would instead put
            // its own text box in place of the editor that EditType names, which Mono's grid has
            // already hosted, so there the base call is skipped.
            if (Type.GetType("Mono.Runtime") == null)
            {
                base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
            }
            // The cast yields null if another editing control is hosted, and then the setup is
            // skipped.
            DataGridViewMaskedTextBoxEditingControl ctl = this.DataGridView.EditingControl as DataGridViewMaskedTextBoxEditingControl;
            if (ctl != null)
            {
                //セルを作成するときのテキストボックスのマスク設定
                DataGridViewMaskedTextBoxColumn column = this.OwningColumn as DataGridViewMaskedTextBoxColumn;
                // The mask is copied only when the owning column is a
                // DataGridViewMaskedTextBoxColumn; in other columns, no mask is set here.
                if (column != null)
                {
                    ctl.Mask = column.Mask;
                }

                // The text goes in after the mask, since Mono's MaskedTextBox empties its text
                // when a mask is set. A null cell value shows as an empty string; otherwise
                // ToString of the stored value is used, not the formatted value passed in.
                ctl.Text = this.Value != null ? this.Value.ToString() : "";
            }
        }

        /// <summary>
        /// 編集モードにされたセルを表示するために使用される編集コントロールのホスト型を取得します。
        /// </summary>
        public override Type EditType
        {
            get
            {
                return typeof(DataGridViewMaskedTextBoxEditingControl);
            }
        }

        /// <summary>
        /// セルの値の保存に使用される .NET Framework 型を取得します。
        /// </summary>
        public override Type ValueType
        {
            get
            {
                // Declared as object so that values of any type can be stored in the cell without
                // conversion.
                return typeof(object);
            }
        }

        /// <summary>
        /// レコードに対して新規行が作成されるときに使用する、DataGridViewCell のデフォルト値を取得します。
        /// </summary>
        public override object DefaultNewRowValue
        {
            get
            {
                return base.DefaultNewRowValue;
            }
        }
        #endregion
    }
}
