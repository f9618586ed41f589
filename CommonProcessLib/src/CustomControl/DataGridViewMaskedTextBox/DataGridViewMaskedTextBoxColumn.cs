/*
 * A DataGridView column whose cells are DataGridViewMaskedTextBoxCell objects and which carries a
 * Mask string for them. Clone copies Mask onto the new column, and the CellTemplate setter rejects
 * any other cell type.
 */
#region

using System;
using System.Windows.Forms;

#endregion

namespace CommonProcessLib.CustomControl.DataGridViewMaskedTextBox {
    /// <summary>
    /// マスク付きテキストボックスを使用したデータグリッドビューカラムクラス
    /// </summary>
    public class DataGridViewMaskedTextBoxColumn : DataGridViewColumn {
        /// <summary>
        /// Starts empty, so a new column has no mask until Mask is set.
        /// </summary>
        private string maskValue = "";

        public DataGridViewMaskedTextBoxColumn()
            : base(new DataGridViewMaskedTextBoxCell())
        { }

        public string Mask {
            get { return maskValue; }
            set { maskValue = value; }
        }

        public override object Clone() {
            DataGridViewMaskedTextBoxColumn column = (DataGridViewMaskedTextBoxColumn)base.Clone();
            column.Mask = Mask;
            return column;
        }

        public override DataGridViewCell CellTemplate {
            get {
                return base.CellTemplate;
            }

            set {
                // A null value also fails this type test and throws.
                if (!(value is DataGridViewMaskedTextBoxCell)) {
                    throw new InvalidCastException("DataGridViewMaskedTextBoxCellオブジェクトを指定してください。");
                }

                base.CellTemplate = value;
            }
        }
    }
}
