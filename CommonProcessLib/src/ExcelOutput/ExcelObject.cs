/*
 * Drives an Excel instance over COM to fill in and format one workbook file. The constructor
 * starts Excel, opens the file and picks its first sheet. ActivateSheet and the two ExcelSheetCopy
 * overloads change which sheet the activateSheet field points to, and the cell, border, colour,
 * name, protection and read calls then act on that sheet. Integer coordinates pass column X before
 * row Y, except getCellData and getCellDataForValue, which take the row first. A normal run ends
 * with ExcelSave, optionally CloseBook, then Release, which frees the COM references the object
 * holds.
 */
using System;


namespace CommonProcessLib.ExcelOutput
{
    public class ExcelObject
    {
        /// <summary>
        /// These COM references live until Release, which frees each one and sets it to null.
        /// </summary>
        private Excel.Application app;
        private Excel.Workbooks books;
        private Excel.Workbook book;
        private Excel.Sheets sheets;
        private Excel.Worksheet activateSheet;
        /// <summary>
        /// Set only by CloseBook; Release reads it to close the workbook without saving before
        /// letting go of it.
        /// </summary>
        private bool IsCloseBook = false; 

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="filePath">ファイルパス</param>
        public ExcelObject(bool IsVisible, bool IsDisplayAlerts, string filePath)
        {
            IsCloseBook = false;

            // Creates a new Excel application through COM that stays alive until Release frees it,
            // so every constructed object needs a matching Release call.
            app = new Excel.ApplicationClass();
            app.Visible = IsVisible;
            app.DisplayAlerts = IsDisplayAlerts;
            books = app.Workbooks;
            try
            {
                FileOpen(filePath);
            }
            catch (Exception)
            {
                // A file that can't be opened releases the Excel just started before the error goes on.
                Release();
                throw;
            }
            // Excel sheet collections are indexed from 1, so this is the leftmost sheet, and later
            // calls target it until another sheet is chosen.
            activateSheet = ((Excel.Worksheet)book.Sheets[1]);
        }

        /// <summary>
        /// Returns the name of the sheet held in activateSheet, not the workbook's name.
        /// </summary>
        public string GetActivateBookName()
        {
            return this.activateSheet.Name;
        }

        /// <summary>
        /// Excelの表示状態を設定する
        /// </summary>
        /// <param name="IsVisible">表示する場合true</param>
        public void Visible(bool IsVisible)
        {
            try
            {
                app.Visible = IsVisible;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }

        /// <summary>
        /// ファイルを開く
        /// </summary>
        /// <param name="fileName">ファイル</param>
        private void FileOpen(string fileName)
        {
            try
            {
                // Of the thirteen arguments passed to Workbooks.Open, only the tenth, Editable, is
                // set to false; Type.Missing leaves every other option at Excel's default. A path
                // Excel cannot open throws here, and the constructor handles that by releasing
                // Excel.
                book = books.Open(fileName,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    false,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing);
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }


        /// <summary>
        /// 表示するシートを選択する
        /// </summary>
        /// <param name="activateSheetIdx">シートインデックス</param>
        public void ActivateSheet(int activateSheetIdx)
        {
            try
            {
                // The index is 1-based; an index beyond the sheet count throws before the
                // assignment, so the field keeps its old sheet in that case.
                activateSheet = ((Excel.Worksheet)book.Sheets[activateSheetIdx]);
                activateSheet.Activate();
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        ///　Excelシートをコピーを行います。
        /// </summary>
        /// <param name="copySheetIdx">コピー対象のシートインデックス</param>
        public void ExcelSheetCopy(int copySheetIdx)
        {
            try
            {
                //シート数をベースに最後のシートを設定
                int copyIdx = book.Sheets.Count;
                Excel.Worksheet copyMoto = ((Excel.Worksheet)book.Sheets[copyIdx]);
                //コピー対象シートを番号指定して設定
                Excel.Worksheet shts = ((Excel.Worksheet)book.Sheets[copySheetIdx]);
                // Worksheet.Copy with a Before argument inserts the copy of the last sheet just in
                // front of sheet copySheetIdx. With three sheets and copySheetIdx 2, the order
                // becomes 1, copy, old 2, old 3, so the copy now sits at index 2.
                copyMoto.Copy(shts,Type.Missing);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shts);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(copyMoto);

                // The previous sheet reference is freed before the field is pointed at the new
                // sheet.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(activateSheet);
                // Reading index copySheetIdx again therefore picks up the new copy, so following
                // writes go to it rather than to the sheet it was placed before.
                activateSheet = ((Excel.Worksheet)book.Sheets[copySheetIdx]);
                activateSheet.Activate();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }

        /// <summary>
        ///　Excelシートをコピーを行います。
        /// </summary>
        public void ExcelSheetCopy()
        {
            try
            {
                //シート数をベースに最後のシートを設定
                int copyIdx = book.Sheets.Count;
                Excel.Worksheet copyMoto = ((Excel.Worksheet)book.Sheets[copyIdx]);
                //コピー対象シートを番号指定して設定
                Excel.Worksheet shts = ((Excel.Worksheet)book.Sheets[1]);
                
                // Works like the indexed overload with index 1: the last sheet is copied to the
                // front, and index 1 then holds the copy.
                copyMoto.Copy(shts, Type.Missing);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shts);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(copyMoto);

                System.Runtime.InteropServices.Marshal.ReleaseComObject(activateSheet);
                activateSheet = ((Excel.Worksheet)book.Sheets[1]);
                activateSheet.Activate();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }


        /// <summary>
        /// シートの名前を設定する
        /// </summary>
        /// <param name="Text">設定名</param>
        public void SetSheetName(string Text)
        {
            try
            {
                // Excel rejects an empty name, a name another sheet already uses, or one with
                // characters it forbids, and the COM error propagates to the caller.
                activateSheet.Name = Text;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }


        /// <summary>
        /// セルに値をセット
        /// </summary>
        /// <param name="Text">セット文字列</param>
        public void SetTextForRange(int Point_X, int Point_Y, int End_X, int End_Y, string Text)
        {
            try
            {
                Excel.Range range;

                // Cells is indexed row first, so the X arguments are columns and the Y arguments
                // are rows.
                Excel.Range cell = activateSheet.Cells;
                // For example, (2,3,5,4) covers B3:E4.
                range = activateSheet.get_Range(cell[Point_Y, Point_X], cell[End_Y, End_X]);
                // A single string assigned to a multi-cell range is written into every cell of it.
                range.Value2 = Text;
                System.Runtime.InteropServices.Marshal.ReleaseComObject(cell);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(range);
                range = null;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }

        /// <summary>
        /// シートを削除する
        /// </summary>
        /// <param name="Name">シート名</param>
        public void DeleteSheet(string Name)
        {
            try
            {
                bool displayAlerts = app.DisplayAlerts;
                // Alerts are turned off so that Excel deletes the sheet without asking the user to
                // confirm.
                app.DisplayAlerts =  false;

                // The sheet is looked up by its name, and an unknown name throws.
                Excel.Worksheet sheet = ((Excel.Worksheet)book.Sheets[Name]);
                sheet.Delete();
                System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet);

                // This sets alerts back to the setting found above.
                app.DisplayAlerts =  displayAlerts;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }

        /// <summary>
        /// 線を描く
        /// </summary>
        /// <param name="range">範囲</param>
        /// <param name="BordersIndex"></param>
        private void SetLine(Excel.Range range, Excel.XlBordersIndex BordersIndex)
        {
            // Each call sets one edge or diagonal of the range to a thin continuous line in
            // Excel's automatic colour.
            Excel.Border border = range.Borders[BordersIndex];
            border.LineStyle = Excel.XlLineStyle.xlContinuous;
            border.Weight = Excel.XlBorderWeight.xlThin;
            border.ColorIndex = Excel.Constants.xlAutomatic;
            border = null;
        }

        /// <summary>
        /// 線を描く
        /// </summary>
        /// <param name="fromRange">開始セル</param>
        /// <param name="toRange">終了セル</param>
        public void SetLine(string fromRange, string toRange)
        {
            Excel.Range range;
            // fromRange and toRange are A1-style cell addresses, such as B2 and D5, that mark
            // opposite corners of the block.
            range = activateSheet.get_Range(fromRange, toRange);
            //線の種類を設定
            range.Borders[Excel.XlBordersIndex.xlInsideVertical].LineStyle = Excel.XlLineStyle.xlLineStyleNone;
            range.Borders[Excel.XlBordersIndex.xlInsideHorizontal].LineStyle = Excel.XlLineStyle.xlLineStyleNone;
            // Inside lines are cleared first. Both diagonals and the four outer edges are then
            // drawn, so the block gets an outline and diagonal lines but no inner grid.
            SetLine(range, Excel.XlBordersIndex.xlDiagonalDown);
            SetLine(range, Excel.XlBordersIndex.xlDiagonalUp);
            SetLine(range, Excel.XlBordersIndex.xlEdgeBottom);
            SetLine(range, Excel.XlBordersIndex.xlEdgeLeft);
            SetLine(range, Excel.XlBordersIndex.xlEdgeRight);
            SetLine(range, Excel.XlBordersIndex.xlEdgeTop);

            range = null;
        }

        /// <summary>
        /// 線を描く
        /// </summary>
        /// <param name="Point_X">開始列番号</param>
        /// <param name="Point_Y">開始行番号</param>
        /// <param name="End_X">終了列番号</param>
        /// <param name="End_Y">終了行番号</param>
        public void SetLine(int Point_X, int Point_Y, int End_X, int End_Y)
        {
            try
            {
                Excel.Range range;

                Excel.Range cell = activateSheet.Cells;
                // The drawing is the same as in the address overload, with the corners given as
                // column X and row Y numbers; (1,1,3,2) outlines A1:C2.
                range = activateSheet.get_Range(cell[Point_Y, Point_X], cell[End_Y, End_X]);

                //線の種類を設定
                range.Borders[Excel.XlBordersIndex.xlInsideVertical].LineStyle = Excel.XlLineStyle.xlLineStyleNone;
                range.Borders[Excel.XlBordersIndex.xlInsideHorizontal].LineStyle = Excel.XlLineStyle.xlLineStyleNone;
                SetLine(range, Excel.XlBordersIndex.xlDiagonalDown);
                SetLine(range, Excel.XlBordersIndex.xlDiagonalUp);
                SetLine(range, Excel.XlBordersIndex.xlEdgeBottom);
                SetLine(range, Excel.XlBordersIndex.xlEdgeLeft);
                SetLine(range, Excel.XlBordersIndex.xlEdgeRight);
                SetLine(range, Excel.XlBordersIndex.xlEdgeTop);

                range = null;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }


        /// <summary>
        /// セルに色を設定
        /// </summary>
        /// <param name="Point_X">開始列番号</param>
        /// <param name="Point_Y">開始行番号</param>
        /// <param name="End_X">終了列番号</param>
        /// <param name="End_Y">終了行番号</param>
        /// <param name="colorName">カラー名</param>
        public void SetColorForRange(int Point_X, int Point_Y, int End_X, int End_Y, string  colorName)
        {
            try
            {
                Excel.Range range;

                Excel.Range cell = activateSheet.Cells;
                range = activateSheet.get_Range(cell[Point_Y, Point_X], cell[End_Y, End_X]);

                // colorName is a six-hex-digit RRGGBB string; for FF8000, r=255, g=128 and b=0.
                System.Drawing.Color col = stringToColor(colorName);
                // ToOle packs the colour as red + green*256 + blue*65536, the order Excel's Color
                // property expects, so FF8000 becomes 255 + 32768 = 33023.
                range.Interior.Color = System.Drawing.ColorTranslator.ToOle(col);

                System.Runtime.InteropServices.Marshal.ReleaseComObject(cell);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(range);
                range = null;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
        }



        /// <summary>
        /// ファイルを閉じる
        /// </summary>
        public void CloseBook()
        {
            try
            {
                // Only marks the workbook; it is closed, without saving, when Release runs.
                IsCloseBook = true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }


        /// <summary>
        /// オブジェクトの解放
        /// </summary>
        public void Release()
        {
            // References are freed child first: the sheet, sheets, the workbook, workbooks and
            // then the application.
            if (activateSheet != null)
            {
                System.Runtime.InteropServices.Marshal.ReleaseComObject(activateSheet);
                activateSheet = null;
            }

            if (sheets != null)
            {
                System.Runtime.InteropServices.Marshal.ReleaseComObject(sheets);
                sheets = null;
            }
            if (IsCloseBook)
            {
                //ユーザーにファイルを閉じられると
                //オブジェクトの破棄をしても
                //COM参照カウントが残ってしまうため
                //強制的に保存せずにファイルを閉じておく
                book.Close(false, Type.Missing, Type.Missing);
            }

            // After a constructor failure, book was never assigned and IsCloseBook is still false,
            // so these null checks skip what was never obtained.
            if (book != null)
            {
                System.Runtime.InteropServices.Marshal.ReleaseComObject(book);
                book = null;
            }
            if (books != null)
            {
                System.Runtime.InteropServices.Marshal.ReleaseComObject(books);
                books = null;
            }

            if (app != null)
            {
                System.Runtime.InteropServices.Marshal.ReleaseComObject(app);
                app = null;
            }
            // Forces a garbage collection so that runtime wrappers for COM objects no longer
            // referenced, such as Cells and Range values fetched in other methods, are collected
            // as well.
            GC.Collect();
        }
        

        /// <summary>
        /// 文字列からカラーを設定
        /// </summary>
        /// <param name="paramValue">色値</param>
        /// <returns></returns>
        private static System.Drawing.Color stringToColor(string paramValue)
        {
            // Reads characters 0-1, 2-3 and 4-5 as hex pairs. Fewer than six characters throws
            // ArgumentOutOfRangeException, and a non-hex pair or a leading # throws
            // FormatException. Anything past the sixth character is ignored.
            int r = int.Parse(paramValue.Substring(0, 2),
              System.Globalization.NumberStyles.AllowHexSpecifier);

            int g = int.Parse(paramValue.Substring(2, 2),
                System.Globalization.NumberStyles.AllowHexSpecifier);

            int b = int.Parse(paramValue.Substring(4, 2),
                System.Globalization.NumberStyles.AllowHexSpecifier);

            // FromArgb with three arguments sets alpha to 255, so the result is fully opaque.
            return System.Drawing.Color.FromArgb(r, g, b);
        }

        public object getCellDataForValue(int rowIdx, int colIdx)
        {
            object ret = null;

            try
            {
                // Takes the row first and then the column, unlike the X/Y methods above.
                Excel.Range range = ((Excel.Range)activateSheet.Cells[rowIdx, colIdx]);

                // Value gives the cell's raw typed content, such as a double, a DateTime or a
                // string, and null for an empty cell.
                ret = range.Value;

                range = null;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
            return ret;
        }


        public string getCellData(int rowIdx, int colIdx)
        {
            string ret = string.Empty;

            try
            {
                Excel.Range range = ((Excel.Range)activateSheet.Cells[rowIdx, colIdx]);

                // Text is the cell's displayed, formatted string, so a number shown as 1,234 comes
                // back in that form, and an empty cell gives an empty string.
                ret = range.Text.ToString();

                range = null;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }
            return ret;
        }

        public void setSheetProtection(string password)
        {
            // The arguments after the password protect drawing objects, contents and scenarios,
            // and set UserInterfaceOnly. That setting blocks edits from the user interface while
            // code can still change the sheet.
            activateSheet.Protect(password, true, true, true, true);
        }

        public int getSheetCount()
        {
            return book.Sheets.Count;
        }


        public void ExcelSave()
        {
            // Saves to the path the workbook was opened from.
            book.Save();
        }

        public void Paste(int startX, int startY, int offsetX, int offsetY, object[,] data)
        {
            // startX and offsetX count columns, and startY and offsetY count rows. For startX 2,
            // startY 3, offsetX 2 and offsetY 1 the target is B3:D4, and data must be object[2,3]
            // with rows as its first dimension.
            var insertStartRange =
                (Excel.Range)activateSheet.Cells[startY, startX];
            // The range spans offsetX+1 columns and offsetY+1 rows, and data should match that shape.
            var insertEndRange =
                (Excel.Range)activateSheet.Cells[startY + offsetY, startX + offsetX];
            var insertRange = activateSheet.Range[insertStartRange, insertEndRange];

            // 選択されている範囲に貼り付け
            insertRange.Value = data;
        }

        public void setRangeValue(string fromRange, string toRange, object[,] data)
        {
            Excel.Range range;
            // fromRange and toRange are A1-style corners. The array's first dimension runs over
            // rows and its second over columns, matching the size of the range.
            range = activateSheet.get_Range(fromRange, toRange);
            //値を設定
            range.Value = data;
        }

        public void setRangeValue(string fromRange, string toRange, string value)
        {
            // The one string is written into every cell between the two corners.
            var insertRange = activateSheet.Range[fromRange, toRange];

            // 選択されている範囲に貼り付け
            insertRange.Value = value;
        }
    }
}
