/*
 * Wraps one WinForms DataGridView so callers can read rows out as DataGridViewData arrays, write
 * object arrays into rows, and refill combo box cells or columns from DataTables. The list of
 * DataGridViewControlData entries, matched by colIndex, supplies the source table for each combo
 * column. SetDataForRow, SetDataTable, SetComboBoxCellAuto and SetControlDataListForCols each copy
 * that table before handing it to RenewalComboBoxCell, so rows added while writing never change
 * the stored table. When key handling is on, Ctrl+C fills copyBuffer from the selected rows and
 * Ctrl+V replays it through Add or Insert, chosen by isAddFlag.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using CommonProcessLib.Control.Data;
using CommonProcessLib.Control.ControlData;

namespace CommonProcessLib.Control.DataGridViewControl
{
    /// <summary>
    /// All row and cell access goes through the grid passed to the constructor, and most failures
    /// are rethrown to the caller. RenewalComboBoxCell, Insert and the key handler instead show the
    /// message in a MessageBox and carry on.
    /// </summary>
    public class DataGridViewControl
    {
        /// <summary>追加フラグ</summary>
        protected bool isAddFlag = true;

        /// <summary>
        /// Set once in the constructor; every method reads or writes this grid.
        /// </summary>
        private DataGridView target = null;
        /// <summary>コピー用のバッファ</summary>
        protected List<object[]> copyBuffer = null;
        /// <summary>削除用のバッファ</summary>
        protected List<int> deleteBuffer = null;

        /// <summary>
        /// On each Ctrl+C, gets the Index of every selected row, including rows whose first cell is
        /// null and so never reach copyBuffer.
        /// </summary>
        private List<int> copyRowsIndex = null;

        /// <summary>
        /// Held as the same list object the constructor received. Lookups take the first entry
        /// whose colIndex matches, and SetControlDataListForCols replaces that entry in place.
        /// </summary>
        private List<DataGridViewControlData> controlDataList = null;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="target">適用するDataGridView</param>
        /// <param name="IsKeyDown">キーダウンの有無</param>
        public DataGridViewControl(DataGridView target, bool IsKeyDown, List<DataGridViewControlData> controlDataList)
        {
            this.target = target;
            this.controlDataList = controlDataList;
            // deleteBuffer starts empty here, but copyBuffer stays null until the first Ctrl+C;
            // Copy and the Ctrl+V branch both check for that null.
            this.deleteBuffer = new List<int>();
            // Without this handler Ctrl+C and Ctrl+V do nothing for the grid, and copyBuffer can
            // then only be filled by a subclass.
            if (IsKeyDown)
            {
                this.target.KeyDown += new KeyEventHandler(target_KeyDown);   //C#の場合は「+=」にする
            }
        }

        /// <summary>
        /// デストラクタ
        /// </summary>
        ~DataGridViewControl()
        {
            // Delegates compare equal by target and method, so this newly created delegate removes
            // the one added in the constructor; if none was added, the removal does nothing.
            target.KeyDown -= new KeyEventHandler(target_KeyDown);
        }

        /// <summary>
        /// データを格納したオブジェクト配列を取得
        /// </summary>
        /// <returns>データを格納したオブジェクト配列</returns>
        public List<DataGridViewData[]> getDataGridViewDatas()
        {
            try
            {
                List<DataGridViewData[]> returnData = new List<DataGridViewData[]>();
                // RowCount includes the uncommitted new-row line when the grid shows one, so the
                // result then has one extra array for it.
                int cnt = target.RowCount;
                for (int i = 0; i < cnt; i++)
                {
                    DataGridViewData[] data = getDataGridViewData(i);
                    returnData.Add(data);
                }
                return returnData;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }



        /// <summary>
        /// データを格納したオブジェクト配列を取得
        /// </summary>
        /// <returns>データを格納したオブジェクト配列</returns>
        public DataGridViewData[] getDataGridViewData(int rowIndex)
        {
            try
            {
                // An index past the last row returns null instead of throwing; a negative index
                // still throws from the Rows indexer.
                if (rowIndex >= target.RowCount) return null;
                // One slot per column, filled in cell order, so data[i] always belongs to column
                // i.
                DataGridViewData[] data = new DataGridViewData[target.ColumnCount];
                int index = 0;
                foreach (DataGridViewCell cell in target.Rows[rowIndex].Cells)
                {
                    // index advances in step with the foreach, so this reads the same cell as
                    // cell.
                    object value = target.Rows[rowIndex].Cells[index].Value;
                    DataGridViewData dData = null;
                    // A combo cell's value is looked up by text in column 0 of its DataSource
                    // table, and the match gives the pair (value, column 1 text). For example,
                    // value 3 with a table row {"3", "Red"} yields ("3", "Red").
                    if (cell is DataGridViewComboBoxCell)
                    {
                        //値の取得
                        DataGridViewComboBoxCell comboBoxCell = (DataGridViewComboBoxCell)cell;
                        // The cast works only for a DataTable or null; a DataSource of any other
                        // type throws InvalidCastException.
                        DataTable dt = (DataTable)comboBoxCell.DataSource;
                        string select = null;
                        if (value == null)
                        {
                            select = string.Empty;
                        }
                        else
                        {
                            select = value.ToString();
                        }
                        if (dt != null)
                        {
                            foreach (DataRow dr in dt.Rows)
                            {
                                if (dr[0].ToString().Equals(select))
                                {
                                    dData = new DataGridViewData(select, dr[1].ToString());
                                    break;
                                }
                            }
                        }
                        else
                        {
                            // A combo cell with no table, filled through Items, is reported like a
                            // plain cell: null first, the value's text second.
                            dData = new DataGridViewData(null, select);
                        }
                        // A value missing from the table, including an empty one, ends up as two
                        // empty strings, so it cannot be told apart from a blank cell.
                        if (dData == null)
                        {
                            dData = new DataGridViewData(string.Empty, string.Empty);
                        }
                    }
                    else
                    {
                        string select = null;
                        if (value == null)
                        {
                            select = string.Empty;
                        }
                        else
                        {
                            select = value.ToString();
                        }
                        // Non-combo cells always give null as the first argument and the value
                        // text, or an empty string for null, as the second.
                        dData = new DataGridViewData(null, select);
                    }
                    data[index] = dData;
                    index++;
                }
                return data;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }



        /// <summary>
        /// コンボボックスセルのデータの再構成
        /// </summary>
        /// <param name="colIndex">列番号</param>
        /// <param name="dt">データ元</param>
        /// <returns></returns>
        public bool RenewalComboBoxColumn(int colIndex, DataTable dt)
        {
            try
            {
                // コンボボックス列の場合
                DataGridViewColumnCollection columns = target.Columns;
                // A null table or a colIndex at or past the column count returns false. A negative
                // colIndex matches no column and reaches the final false.
                if (colIndex >= columns.Count || dt == null)
                {
                    return false;
                }

                // 指定の列
                foreach (DataGridViewColumn column in columns)
                {
                    // Only a combo column whose Index equals colIndex is refilled; a non-combo
                    // column at that index returns false.
                    if (column is DataGridViewComboBoxColumn && column.Index == colIndex)
                    {
                        // DataSourceをnullにするとコンボボックスが消えるので。
                        DataGridViewComboBoxColumn combboBoxColumn = (DataGridViewComboBoxColumn)column;

                        // ラベル
                        if (dt.Columns.Count == 1)
                        {
                            // With a one-column table, only its values go into Items and
                            // DataSource is left alone, so the list shows the raw values.
                            combboBoxColumn.Items.Clear();
                            for (int idx = 0; idx < dt.Rows.Count; idx++)
                            {
                                DataRow row = dt.Rows[idx];
                                combboBoxColumn.Items.Add(row.ItemArray[0]);
                            }
                        }
                        // 値・ラベル
                        else
                        {
                            // 値
                            if (dt.Columns.Count >= 1)
                            {
                                // With two or more columns, column 0 becomes ValueMember and
                                // column 1 DisplayMember, and both are set before DataSource. A
                                // table with no columns skips both and only sets DataSource.
                                combboBoxColumn.ValueMember = dt.Columns[0].ToString();
                            }
                            // ラベル
                            if (dt.Columns.Count >= 2)
                            {
                                combboBoxColumn.DisplayMember = dt.Columns[1].ToString();
                            }
                            combboBoxColumn.DataSource = dt;
                        }
                        return true;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }



        /// <summary>
        /// コンボボックスセルのデータの再構成
        /// </summary>
        /// <param name="rowIndex">行番号</param>
        /// <param name="colIndex">列番号</param>
        /// <returns></returns>
        public bool SetComboBoxCellAuto(int rowIndex, int colIndex)
        {
            try
            {
                DataGridViewColumnCollection columns = target.Columns;//指定されたセルコレクションの取得
                // A negative colIndex passes this check, and the Cells indexer below then throws.
                if (colIndex >= columns.Count) return false;//指定されたセルがなければ　False
                DataGridViewCell cell = target.Rows[rowIndex].Cells[colIndex];//指定されたセルがこの時点では存在している
                // Only combo cells are refilled; any other cell type returns false without
                // searching the list.
                if (cell != null && cell is DataGridViewComboBoxCell)//指定セルがコンボボックスだった場合
                {
                    foreach (DataGridViewControlData dgvcData in controlDataList)//リスト内のデータを確認する
                    {
                        // The first entry for this column wins; later duplicates with the same
                        // colIndex are never used here.
                        if (dgvcData.colIndex == colIndex)//指定のセルと一致したらこの&の中身を実行する
                        {
                            DataTable dt = null;//カラにしておいていきなりnullを参照することを防ぐ
                            // The stored table is copied, so changes made to dt later never reach
                            // the list entry. An entry with no table passes null, and
                            // RenewalComboBoxCell then returns false.
                            if (dgvcData.dt != null) dt = dgvcData.dt.Copy();
                            return RenewalComboBoxCell(rowIndex, colIndex, dt);
                        }
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }



        /// <summary>
        /// コンボボックスセルのデータの再構成
        /// </summary>
        /// <param name="rowIndex">行番号</param>
        /// <param name="colIndex">列番号</param>
        /// <param name="dt">データ元</param>
        /// <returns></returns>
        public bool RenewalComboBoxCell(int rowIndex, int colIndex, DataTable dt)
        {
            try
            {
                // コンボボックス列の場合
                DataGridViewColumnCollection columns = target.Columns;
                // Same limits as RenewalComboBoxColumn, but here a bad rowIndex also throws from
                // Rows and ends up in the catch below.
                if (colIndex >= columns.Count || dt == null)
                {
                    return false;
                }
                DataGridViewCell cell = target.Rows[rowIndex].Cells[colIndex];
                if (cell != null && cell is DataGridViewComboBoxCell)
                {
                    // DataSourceをnullにするとコンボボックスが消えるので。
                    DataGridViewComboBoxCell combboBoxCell = (DataGridViewComboBoxCell)cell;

                    // ラベル
                    if (dt.Columns.Count == 1)
                    {
                        // アイテム格納前の一時保存用バッファをクリアする
                        combboBoxCell.Items.Clear();
                        for (int idx = 0; idx < dt.Rows.Count; idx++)
                        {
                            DataRow row = dt.Rows[idx];
                            // A one-column table fills Items value by value after they are
                            // cleared, so earlier entries do not remain.
                            combboBoxCell.Items.Add(row.ItemArray[0]);
                        }
                    }
                    else
                    // 値・ラベル
                    {
                        // Unlike the column version, the cell gets its DataSource before
                        // ValueMember and DisplayMember are set.
                        combboBoxCell.DataSource = dt;
                        // 値
                        if (dt.Columns.Count >= 1)
                        {
                            combboBoxCell.ValueMember = dt.Columns[0].ToString();
                        }
                        // ラベル
                        if (dt.Columns.Count >= 2)
                        {
                            combboBoxCell.DisplayMember = dt.Columns[1].ToString();
                        }
                    }
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                // Errors are shown to the user and reported as false instead of being thrown, so
                // callers that ignore the result, such as SetDataForRow, keep going.
                MessageBox.Show(ex.Message);
                return false;
            }
        }



        /// <summary>
        /// コンボボックスセルの初期化
        /// </summary>
        /// <param name="rowIndex">行番号</param>
        /// <param name="colIndex">列番号</param>
        /// <returns></returns>
        public bool DeleteComboBoxCell(int rowIndex, int colIndex)
        {
            try
            {
                DataGridViewColumnCollection columns = target.Columns;
                if (colIndex >= columns.Count)
                {
                    return false;
                }
                DataGridViewCell cell = target.Rows[rowIndex].Cells[colIndex];
                if (cell is DataGridViewComboBoxCell && cell != null)
                {
                    DataGridViewComboBoxCell combboBoxCell = (DataGridViewComboBoxCell)cell;
                    // A DataSource that is not a DataTable makes this cast throw, and the
                    // exception is rethrown.
                    DataTable dt = (DataTable)combboBoxCell.DataSource;
                    // An Items-filled cell is simply cleared. A bound cell gets a new empty table
                    // instead, keeping its ValueMember and DisplayMember settings.
                    if (dt == null)
                    {
                        combboBoxCell.Items.Clear();
                    }
                    else
                    {
                        combboBoxCell.DataSource = new DataTable();
                    }
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 全行の削除
        /// </summary>
        public virtual void DeleteRowAll()
        {
            try
            {
                // The count is taken once, without the new-row line that cannot be removed, and
                // index 0 is removed that many times, because each removal shifts the remaining
                // rows up.
                int count = target.Rows.Count - (target.NewRowIndex >= 0 ? 1 : 0);
                for (int i = 0; i < count; i++)
                {
                    target.Rows.RemoveAt(0);
                }
                // Clearing every row also drops any row indexes pending in deleteBuffer, since
                // they no longer point at real rows.
                deleteBuffer = new List<int>();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 削除バッファのクリア
        /// </summary>
        public void FormatDeleteBuffer()
        {
            try
            {
                // Replaced with a new list instead of cleared, so any list a subclass obtained
                // earlier keeps its contents.
                deleteBuffer = new List<int>();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 選択
        /// </summary>
        /// <param name="IsSelected">true:選択 false:非選択</param>
        public void Selecteds(bool IsSelected)
        {
            try
            {
                // Rows.Count includes the new-row line, so it is selected or cleared along with
                // the data rows.
                int count = target.Rows.Count;
                for (int i = 0; i < count; i++)
                {
                    Selected(IsSelected, i);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 選択
        /// </summary>
        /// <param name="IsSelected">true:選択 false:非選択</param>
        public void Selected(bool IsSelected, int rowIndex)
        {
            try
            {
                // An index outside the grid throws ArgumentOutOfRangeException, which is passed
                // on.
                target.Rows[rowIndex].Selected = IsSelected;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 行追加
        /// </summary>
        /// <param name="addData">追加データ</param>
        /// <returns>追加した行数</returns>
        public virtual int Add(object[] addData)
        {
            try
            {
                // A null array, or one with more values than columns, returns -1 and adds no row.
                // A shorter array fills only the leading columns.
                if (addData == null) return -1;
                if (addData.Length > target.Columns.Count) return -1;
                // Rows.Add() with no values creates an empty row; when the grid shows a new-row
                // line, the row goes in just above it.
                int rowIndex = target.Rows.Add();
                SetDataForRow(rowIndex, addData);
                // Returns the row count after adding, not the new row's index. For example, 3 data
                // rows plus the new-row line give 5.
                return target.Rows.Count;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 行追加(挿入)
        /// </summary>
        /// <param name="rowIndex">挿入したい行(元あった行を1つ下に移動する)</param>
        /// <param name="addData">追加データ</param>
        /// <returns>追加した行数</returns>
        public int Insert(int rowIndex, object[] addData)
        {
            try
            {
                if (addData == null)
                {
                    return -1;
                }
                //追加データの数が追加先の行の列数より多い場合
                if (addData.Length > target.Columns.Count)
                {
                    return -1;
                }
                // An empty row is placed at rowIndex and the rows below move down one;
                // SetDataForRow then fills it and its combo lists.
                target.Rows.Insert(rowIndex, new object[0]);
                SetDataForRow(rowIndex, addData);
                // Returns the row count minus one, not rowIndex; a failure is shown in a message
                // box and also returns -1.
                return target.Rows.Count - 1;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return -1;
        }

        /// <summary>
        /// 指定されたリストに基づいて業務テーブルを再構成
        /// </summary>
        /// <param name="rowIndex">行番号</param>
        public virtual void SetDataTable(int rowIndex)
        {
            try
            {
                // Each list entry is tried in turn; SetDataTableClone decides which ones actually
                // refill the cell in this row.
                foreach (DataGridViewControlData data in controlDataList)
                {
                    SetDataTableClone(data, rowIndex);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }

        private void SetDataTableClone(DataGridViewControlData ControlData, int rowIdx)
        {
            try
            {
                // Only entries marked Isindispensable are refilled here; the others keep whatever
                // list the cell already has.
                if (ControlData.Isindispensable == false)
                {
                    return;
                }

                DataTable dt = null;
                // A copy is passed so the stored table stays as it is; a null table makes
                // RenewalComboBoxCell return false, and that result is not checked.
                if (ControlData.dt != null) dt = ControlData.dt.Copy();
                RenewalComboBoxCell(rowIdx, ControlData.colIndex, dt);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// Public entry to the private SetDataForRow, with the same combo refresh and row
        /// selection.
        /// </summary>
        public void WSetDataForRow(int rowIndex, object[] addData)
        {
            SetDataForRow(rowIndex, addData);
        }

        public void setRowData(int rowIndex, object[] addData)
        {

            try
            {
                // Writes the values only: combo lists are not refreshed and the row is not
                // selected. A null array or more values than columns throws.
                for (int i = 0; i < addData.Length; i++)
                {
                    target.Rows[rowIndex].Cells[i].Value = addData[i];
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {

            }

        }
        /// <summary>
        /// 指定されたセルにデータを格納
        /// </summary>
        /// <param name="rowIndex">行番号</param>
        /// <param name="addData">データを格納したオブジェクト配列</param>
        private void SetDataForRow(int rowIndex, object[] addData)
        {
            try
            {
                // A colIndex past the end of a shorter addData counts as a null value.
                foreach (DataGridViewControlData data in controlDataList)
                {
                    // An optional column whose value is null or missing is skipped, so its cell
                    // keeps its current list.
                    if ((data.colIndex >= addData.Length || addData[data.colIndex] == null) && data.Isindispensable == false) continue; //万が一nullを受け付けたくない行のみ処理を実行

                    DataTable dt = null;
                    if (data.dt != null) dt = data.dt.Copy();//nullの場合が怖くて付けてしまった
                    // An entry without a table leaves that cell's list as it is.
                    if (dt == null) continue;
                    // Needed because an Isindispensable entry can get past the skip above with a
                    // colIndex beyond the array.
                    Object vals = data.colIndex < addData.Length ? addData[data.colIndex] : null;

                    bool IsFindFlg = false;
                    if (vals != null)
                    {
                        foreach (DataRow dr in dt.Rows)
                        {

                            // The match uses object.Equals on the boxed values, so the types must
                            // agree: int 5 does not equal string "5", and such a value gets added
                            // as a new row.
                            if (dr.ItemArray[0].Equals(vals))
                            {
                                IsFindFlg = true;
                                break;
                            }
                        }
                    }
                    // A value not yet in the copied table is added as a new row with the value in
                    // column 0, so the cell's list can hold the value written below.
                    if (IsFindFlg == false) dt.Rows.Add(vals);

                    // The list is refreshed before any value is written, so each combo cell
                    // already has its list when the value arrives.
                    RenewalComboBoxCell(rowIndex, data.colIndex, dt);
                }
                for (int i = 0; i < addData.Length; i++)
                {
                    target.Rows[rowIndex].Cells[i].Value = addData[i];
                }
                // The written row is left selected; Copy relies on this to mark pasted rows after
                // clearing the selection.
                target.Rows[rowIndex].Selected = true;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }



        /// <summary>
        /// コピーバッファの行を貼り付ける
        /// </summary>
        private bool Copy()
        {
            try
            {
                // Without a prior Ctrl+C there is nothing to paste, and false is returned.
                if (copyBuffer == null) return false;

                //行の選択消す。
                target.ClearSelection();
                //選択したセルの数分カウント
                foreach (object[] buf in copyBuffer)
                {
                    if (isAddFlag)
                    {
                        Add(buf);
                    }
                    else
                    {
                        // RowCount - 1 is the new-row line's index when the grid shows one, so
                        // each row goes just above it. The results of Add and Insert are not
                        // checked.
                        Insert(target.RowCount - 1, buf);                        
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 指定された行のデータを取得
        /// </summary>
        /// <param name="selectRow">行番号</param>
        /// <returns>指定された行データを格納したオブジェクト配列</returns>
        protected object[] GetData(int selectRow)
        {
            // Returns the raw cell values of one row, one slot per column; a row index out of
            // range throws.
            try
            {
                //コピー対象のDGVから列数取得
                int colCount = target.ColumnCount;
                //データを格納する配列生成
                object[] selectedCellData = new object[colCount];

                // DataGridViewに格納されたデータの枠の数カウント
                for (int col = 0; col < colCount; col++)
                {
                    //データを格納
                    selectedCellData[col] = target.Rows[selectRow].Cells[col].Value;
                }
                return selectedCellData;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// 全データ取得
        /// </summary>
        protected List<object[]> GetDatas()
        {
            try
            {
                //コピー対象のDGVから列数取得
                List<object[]> datas = new List<object[]>();
                int colCount = target.ColumnCount;
                // RowCount includes the new-row line, so the last array can be all that line's
                // empty values.
                int rowCount = target.RowCount;
                for (int row = 0; row < rowCount; row++)
                {
                    //データを格納する配列生成
                    object[] selectedCellData = new object[colCount];
                    // DataGridViewに格納されたデータの枠の数カウント
                    for (int col = 0; col < colCount; col++)
                    {
                        //データを格納
                        selectedCellData[col] = target.Rows[row].Cells[col].Value;
                    }
                    datas.Add(selectedCellData);
                }
                return datas;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }
        }

        /// <summary>
        /// セルの変更後
        /// </summary>
        private void target_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Only writes the column and row of the changed cell to the debug output.
            string DebugStr = string.Format("Col:{0} Row:{1} のセル内容が変更された", e.ColumnIndex, e.RowIndex);
            System.Diagnostics.Debug.Write(DebugStr);
        }

        protected void target_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                // The modifier test masks only Control, so Ctrl+Shift+C also counts as a copy, and
                // the same holds for Ctrl+V.
                if (e.KeyCode == Keys.C && (e.Modifiers & Keys.Control) == Keys.Control)   //Ctrl + C 対象のキーを押させる。
                {
                    // Each Ctrl+C replaces both buffers, so only the latest selection can be
                    // pasted.
                    copyBuffer = new List<object[]>();
                    copyRowsIndex = new List<int>();

                    //行の分だけカウント
                    for (int i = target.SelectedRows.Count - 1; i > -1; i--)
                    {//行を格納し
                        DataGridViewRow selectedRow = target.SelectedRows[i];//対象の行を取得

                        object[] selectedCellData = new object[target.Columns.Count];//対象の行の列数に基づいて、列に格納するobjectの配列を作る
                        copyRowsIndex.Add(selectedRow.Index);
                        //マスがある分だけカウント
                        for (int j = 0; j < target.Columns.Count; j++)
                        {//行内の値をobj配列に格納
                            selectedCellData[j] = selectedRow.Cells[j].Value;
                        }
                        // Rows with a null first cell, such as the new-row line, are left out of
                        // copyBuffer but still recorded in copyRowsIndex.
                        if (selectedCellData[0] != null) copyBuffer.Add(selectedCellData);//初期値の行はコピーされない
                    }
                }
                else if (e.KeyCode == Keys.V && (e.Modifiers & Keys.Control) == Keys.Control) //Ctrl + V
                {
                    if (copyBuffer != null)
                    {
                        Copy();
                    }
                }
            }
            catch (Exception ex)
            {
                // Copy and paste errors are shown to the user and not thrown out of the event
                // handler.
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// 業務内容のデータテーブルで用いるリストを再構成する
        /// </summary>
        /// <param name="target"></param>
        /// <returns></returns>
        public bool SetControlDataListForCols(DataGridViewControlData target)
        {
            try
            {
                int selectColIndex, i;
                // The parameter named target hides the grid field, which is why the grid is
                // reached through this.target in this method.
                if (target == null || target.colIndex >= this.target.ColumnCount)
                {
                    return false;
                }
                //対象の列番号を取得
                selectColIndex = target.colIndex;
                //変更前の列の情報を置き換え
                for (i = 0; i < controlDataList.Count; i++)
                {
                    DataGridViewControlData data = controlDataList[i];
                    // The first entry for the column is replaced. If none matches, the list is
                    // left as it is, but the rows below are still cleared and refilled from the
                    // new entry.
                    if (data.colIndex == selectColIndex)
                    {
                        controlDataList[i] = target;
                        break;
                    }
                }
                foreach (DataGridViewRow row in this.target.Rows)
                {
                    // Every row, the new-row line included, has that cell cleared. Its list is
                    // then refilled only if the new entry is Isindispensable.
                    row.Cells[selectColIndex].Value = string.Empty;

                    SetDataTableClone(target, row.Index);
                }
                return true;

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
