/*
 * Tests DataGridViewControl on a shown WinForms grid with three columns: text 名称, combo 区分 and
 * text 備考. The control-data list has one entry, which ties column 1 to the kinds table of code and
 * name. getDataGridViewData gives one code and value pair per cell: combo cells carry the selected
 * code and its name, and text cells have an empty code. The masked-text column is tested on the
 * same grid. FileOperationTests in the same file works in a temp folder of its own.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CommonProcessLib.Control.ControlData;
using CommonProcessLib.Control.Data;
using CommonProcessLib.Control.Operation;
using CommonProcessLib.CustomControl.DataGridViewMaskedTextBox;
using Xunit;
using GridControl = CommonProcessLib.Control.DataGridViewControl.DataGridViewControl;

namespace CommonProcessLib.Tests
{
    /// <summary>DataGridViewControl on a shown grid (name, combo 区分, note), and the masked-text column.</summary>
    public class GridControlTests : IDisposable
    {
        /// <summary>A grid whose key presses the test can make.</summary>
        private class KeyGrid : DataGridView
        {
            /// <summary>
            /// OnKeyDown is protected, so this lets the tests send Ctrl+C and Ctrl+V without real
            /// input.
            /// </summary>
            public void Press(Keys keys) { OnKeyDown(new KeyEventArgs(keys)); }
        }

        private readonly Form form = new Form();
        /// <summary>
        /// With no new-row line, Rows.Count counts only the rows the tests add. Some tests turn it
        /// on to check that case.
        /// </summary>
        private readonly KeyGrid grid = new KeyGrid { AllowUserToAddRows = false };
        /// <summary>
        /// Codes 1 一般 and 2 特注 are the combo choices for column 1.
        /// </summary>
        private readonly DataTable kinds = Table(new object[] { 1, "一般" }, new object[] { 2, "特注" });
        private readonly List<DataGridViewControlData> controlData;
        private readonly GridControl control;

        public GridControlTests()
        {
            grid.Columns.Add("名称", "名称");
            grid.Columns.Add(new DataGridViewComboBoxColumn { Name = "区分" });
            grid.Columns.Add("備考", "備考");
            form.Controls.Add(grid);
            // BeginEdit and the selection checks below run on this shown grid.
            form.Show();
            controlData = new List<DataGridViewControlData> { new DataGridViewControlData(kinds, 1, true) };
            // The control keeps this same list. Tests replace controlData[0] and expect the
            // control to use the new entry, and SetControlDataListForCols writes back into it.
            control = new GridControl(grid, true, controlData);
        }

        public void Dispose() { form.Dispose(); }

        private static DataTable Table(params object[][] rows)
        {
            var dt = new DataTable();
            dt.Columns.Add("code", typeof(int));
            dt.Columns.Add("name", typeof(string));
            foreach (object[] row in rows) dt.Rows.Add(row);
            return dt;
        }

        private static string[] Texts(DataGridViewData[] data)
        {
            // Each cell is shown as code|value, so a row compares as one string per column.
            return data.Select(d => d.code + "|" + d.value).ToArray();
        }

        [Fact]
        public void Add_WritesTheRowWithItsComboList()
        {
            Assert.Equal(1, control.Add(new object[] { "部品", 2, "急ぎ" }));

            // Values go to columns in order. The combo value 2 shows as 2|特注, and text cells carry
            // no code.
            Assert.Equal(new[] { "|部品", "2|特注", "|急ぎ" }, Texts(control.getDataGridViewData(0)));
            Assert.Single(control.getDataGridViewDatas());
            // An index past the last row gives null.
            Assert.Null(control.getDataGridViewData(1));
            Assert.True(grid.Rows[0].Selected);

            // 新しい行の欄がある表では、その上に足した行に書く
            grid.AllowUserToAddRows = true;
            // With the new-row line shown, the row is written above it, so the last row is the
            // empty new row with a null first cell.
            control.Add(new object[] { "材料", 1, null });
            Assert.Equal(new object[] { "部品", "材料", null }, grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value));
        }

        [Fact]
        public void Add_ValueMissingFromTheList_IsAddedToThatCellsListOnly()
        {
            // Code 9 is not in kinds. The cell keeps 9 with an empty name, and kinds still has 2
            // rows. The missing third value leaves 備考 empty.
            control.Add(new object[] { "部品", 9 });

            Assert.Equal(new[] { "|部品", "9|", "|" }, Texts(control.getDataGridViewData(0)));
            Assert.Equal(2, kinds.Rows.Count);

            // 表の無い設定の列は一覧をそのままにして行を書く
            controlData[0] = new DataGridViewControlData(null, 1, true);
            control.Add(new object[] { "材料", null, "x" });
            Assert.Equal(new[] { "|材料", "|", "|x" }, Texts(control.getDataGridViewData(1)));
        }

        [Fact]
        public void AddAndInsert_RejectNullOrTooManyValues()
        {
            // Both null and 4 values for 3 columns give -1 and add no row.
            Assert.Equal(-1, control.Add(null));
            Assert.Equal(-1, control.Add(new object[4]));
            Assert.Equal(-1, control.Insert(0, new object[4]));
            Assert.Equal(0, grid.Rows.Count);
        }

        [Fact]
        public void Insert_PutsTheRowAtTheIndex()
        {
            control.Add(new object[] { "A", 1, null });
            control.Add(new object[] { "B", 1, null });

            // The new row goes to index 0, and A and B move down.
            Assert.Equal(2, control.Insert(0, new object[] { "C", 2, "x" }));
            Assert.Equal(new[] { "C", "A", "B" }, grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value));
        }

        [Fact]
        public void SetRowData_OverwritesValues()
        {
            control.Add(new object[] { "A", 1, "x" });
            // Only the first two cells are overwritten, and 備考 keeps x.
            control.setRowData(0, new object[] { "Z", 2 });

            Assert.Equal(new[] { "|Z", "2|特注", "|x" }, Texts(control.getDataGridViewData(0)));
        }

        [Fact]
        public void ComboCells_RenewFromItemsOrTables_AndDelete()
        {
            // This row is added straight to the grid, not through the control.
            grid.Rows.Add("A", null, null);
            var labels = new DataTable();
            labels.Columns.Add("label");
            labels.Rows.Add("青");
            var cell = (DataGridViewComboBoxCell)grid.Rows[0].Cells[1];

            // A one-column table fills the cell, and choosing 青 gives an empty code with the value
            // 青. Column 0 is a text cell, so the call there is false.
            Assert.True(control.RenewalComboBoxCell(0, 1, labels));
            cell.Value = "青";
            Assert.Equal("|青", Texts(control.getDataGridViewData(0))[1]);
            Assert.False(control.RenewalComboBoxCell(0, 0, labels));
            using (var closer = new Timer { Interval = 200 })
            {
                // 例外(無い行)はメッセージを出し、セルを変えずに false
                closer.Tick += (s, e) => { foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form).ToArray()) f.Close(); };
                closer.Start();
                Assert.False(control.RenewalComboBoxCell(5, 1, labels));
            }
            Assert.True(control.DeleteComboBoxCell(0, 1));
            Assert.Empty(cell.Items);

            // SetComboBoxCellAuto fills the cell with a copy of the kinds table from the column's
            // entry. Column 0 has no entry, so it gives false. Deleting afterwards leaves an empty
            // table as DataSource.
            Assert.True(control.SetComboBoxCellAuto(0, 1));
            Assert.Equal(2, ((DataTable)cell.DataSource).Rows.Count);
            Assert.NotSame(kinds, cell.DataSource);
            Assert.False(control.SetComboBoxCellAuto(0, 0));
            Assert.True(control.DeleteComboBoxCell(0, 1));
            Assert.Equal(0, ((DataTable)cell.DataSource).Rows.Count);
        }

        [Fact]
        public void RenewalComboBoxColumn_OnlyForAComboColumn()
        {
            // The column gets the given table itself. A text column or an index past the last
            // column gives false.
            Assert.True(control.RenewalComboBoxColumn(1, kinds));
            Assert.Same(kinds, ((DataGridViewComboBoxColumn)grid.Columns[1]).DataSource);
            Assert.False(control.RenewalComboBoxColumn(0, kinds));
            Assert.False(control.RenewalComboBoxColumn(3, kinds));
        }

        [Fact]
        public void SetControlDataListForCols_ReplacesTheEntryAndClearsTheColumn()
        {
            control.Add(new object[] { "A", 2, null });
            var other = new DataGridViewControlData(Table(new object[] { 5, "別" }), 1, true);

            // The entry for the same column is replaced in the list. The column's cells are
            // cleared to "", and each cell gets the new table's single row. Null gives false.
            Assert.True(control.SetControlDataListForCols(other));
            Assert.Same(other, controlData[0]);
            Assert.Equal("", grid.Rows[0].Cells[1].Value);
            Assert.Equal(1, ((DataTable)((DataGridViewComboBoxCell)grid.Rows[0].Cells[1]).DataSource).Rows.Count);
            Assert.False(control.SetControlDataListForCols(null));
        }

        [Fact]
        public void CtrlCThenCtrlV_AppendsCopiesOfTheSelectedRows()
        {
            control.Add(new object[] { "A", 1, "x" });
            control.Add(new object[] { "B", 2, "y" });
            // With nothing copied yet, Ctrl+V adds no row.
            grid.Press(Keys.Control | Keys.V);
            Assert.Equal(2, grid.Rows.Count);

            control.Selecteds(false);
            control.Selected(true, 0);
            grid.Press(Keys.Control | Keys.C);
            grid.Press(Keys.Control | Keys.V);

            // Only row 0 was selected, so one copy of it is appended and becomes the only selected
            // row.
            Assert.Equal(3, grid.Rows.Count);
            Assert.Equal(Texts(control.getDataGridViewData(0)), Texts(control.getDataGridViewData(2)));
            Assert.Equal(new[] { 2 }, grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index));
        }

        [Fact]
        public void DeleteRowAll_RemovesEveryRow()
        {
            control.Add(new object[] { "A", 1, null });
            control.Add(new object[] { "B", 2, null });
            // Every added row is removed. With the new-row line on, only that line is left.
            control.DeleteRowAll();

            Assert.Equal(0, grid.Rows.Count);
            grid.AllowUserToAddRows = true;
            control.Add(new object[] { "C", 1, null });
            control.DeleteRowAll();
            Assert.True(grid.Rows[0].IsNewRow);
        }

        [Fact]
        public void MaskedColumn_CellsEditAndKeepTheMask()
        {
            // The mask 00:00 takes four digits and shows a colon after the first two.
            var column = new DataGridViewMaskedTextBoxColumn { Mask = "00:00" };
            grid.Columns.Add(column);
            control.Add(new object[] { "A", 1, null, "12:30" });

            grid.CurrentCell = grid.Rows[0].Cells[3];
            Assert.True(grid.BeginEdit(true));
            var editor = Assert.IsType<DataGridViewMaskedTextBoxEditingControl>(grid.EditingControl);
            Assert.Equal("12:30", editor.Text);
            // Typing 0945 is shown as 09:45 and marks the value changed. EndEdit then stores the
            // text with the colon.
            editor.Text = "0945";
            Assert.Equal("09:45", editor.Text);
            Assert.True(editor.EditingControlValueChanged);
            Assert.True(grid.EndEdit());

            Assert.Equal("09:45", grid.Rows[0].Cells[3].Value);
            Assert.Same(typeof(DataGridViewMaskedTextBoxEditingControl), grid.Rows[0].Cells[3].EditType);
            // A clone keeps the mask, and the column's template accepts only masked-text cells.
            Assert.Equal("00:00", ((DataGridViewMaskedTextBoxColumn)column.Clone()).Mask);
            Assert.Throws<InvalidCastException>(() => column.CellTemplate = new DataGridViewTextBoxCell());
        }
    }

    /// <summary>FileOperation in a folder of its own.</summary>
    public class FileOperationTests : IDisposable
    {
        /// <summary>
        /// The trailing separator lets tests form paths as dir + name, and lets Copy take a folder
        /// path that ends in one.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "h3file" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;

        public FileOperationTests()
        {
            Directory.CreateDirectory(dir);
            File.WriteAllText(dir + "a.txt", "a");
        }

        public void Dispose() { Directory.Delete(dir, true); }

        [Fact]
        public void Copy_MakesTheFolderAndCopies()
        {
            string to = dir + "out" + Path.DirectorySeparatorChar;

            // Copy creates the missing out folder. Copying again without overwrite throws
            // IOException, and with overwrite it succeeds.
            Assert.True(FileOperation.Copy(dir + "a.txt", to, "b.txt", false));
            Assert.True(FileOperation.CheckFile(to + "b.txt"));
            Assert.Throws<IOException>(() => FileOperation.Copy(dir + "a.txt", to, "b.txt", false));
            Assert.True(FileOperation.Copy(dir + "a.txt", to, "b.txt", true));
        }

        [Theory]
        [InlineData("missing.txt", "out/", "b.txt")]
        [InlineData("a.txt", "", "b.txt")]
        [InlineData("a.txt", "out/", null)]
        public void Copy_MissingSourceOrEmptyArgument_GivesFalse(string from, string to, string name)
        {
            // A missing source, an empty destination folder or a null file name each give false
            // instead of throwing.
            Assert.False(FileOperation.Copy(dir + from, to == "" ? "" : dir + to, name, true));
        }

        [Fact]
        public void DeleteAndCheckFile()
        {
            Assert.True(FileOperation.Delete(dir + "a.txt"));
            Assert.False(FileOperation.CheckFile(dir + "a.txt"));
            // Deleting a file that is already gone still gives true. An empty path, a folder, or
            // null passed to CheckFile gives false.
            Assert.True(FileOperation.Delete(dir + "a.txt"));
            Assert.False(FileOperation.Delete(""));
            // 消せないもの(フォルダ)は false
            Assert.False(FileOperation.Delete(dir));
            Assert.False(FileOperation.CheckFile(null));
        }

        [Fact]
        public void GetFiles_ListsTheFolder_NullForMissingOrEmpty()
        {
            // Files come back as full paths, and a missing folder or an empty path gives null
            // rather than an empty array.
            Assert.Equal(new[] { dir + "a.txt" }, FileOperation.GetFiles(dir));
            Assert.Null(FileOperation.GetFiles(dir + "none"));
            Assert.Null(FileOperation.GetFiles(""));
        }
    }
}
