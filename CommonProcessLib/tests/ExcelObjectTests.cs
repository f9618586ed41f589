/*
 * Tests ExcelObject on a real .xlsx file. Each test gets a new two-sheet book under a unique temp
 * name and drives ExcelObject over it. It calls Release, then reopens the file with ClosedXML to
 * check what was saved. Dispose deletes the file.
 */
using System;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using CommonProcessLib.ExcelOutput;
using Xunit;

namespace CommonProcessLib.Tests
{
    /// <summary>ExcelObject on a book of two sheets (表紙 with A1 and B2 filled, 明細 empty) made for each test.</summary>
    public class ExcelObjectTests : IDisposable
    {
        /// <summary>
        /// The GUID in the name keeps tests and repeated runs from sharing a file.
        /// </summary>
        private readonly string path = Path.Combine(Path.GetTempPath(), "h3book" + Guid.NewGuid().ToString("N") + ".xlsx");

        public ExcelObjectTests()
        {
            using (var book = new XLWorkbook())
            {
                var cover = book.AddWorksheet("表紙");
                cover.Cell("A1").Value = "見出し";
                cover.Cell("B2").Value = 123.5;
                book.AddWorksheet("明細");
                // The book is saved and disposed before any test opens it through ExcelObject.
                book.SaveAs(path);
            }
        }

        public void Dispose() { File.Delete(path); }

        /// <summary>Opens the saved book to check what ExcelObject wrote.</summary>
        private XLWorkbook Saved() { return new XLWorkbook(path); }

        [Fact]
        public void Open_ReadsValuesAndTextOfTheFirstSheet()
        {
            var excel = new ExcelObject(false, false, path);

            Assert.Equal("表紙", excel.GetActivateBookName());
            Assert.Equal(2, excel.getSheetCount());
            // B2 comes back as the double 123.5, and the empty cell C3 comes back as null.
            Assert.Equal(123.5, excel.getCellDataForValue(2, 2));
            Assert.Null(excel.getCellDataForValue(3, 3));
            Assert.Equal("見出し", excel.getCellData(1, 1));
            excel.Release();
        }

        [Fact]
        public void WritesCellsAndRanges_AndSaves()
        {
            var excel = new ExcelObject(false, false, path);
            excel.ActivateSheet(2);
            // The arguments are read as start column, start row, end column, end row. So 2, 3, 5,
            // 4 fills B3:E4, which is 8 cells, and F4 stays empty.
            excel.SetTextForRange(2, 3, 5, 4, "済");
            // The one-row array lands in A1 and B1, and the number reads back as the text "1".
            excel.Paste(1, 1, 1, 0, new object[,] { { "a", 1.0 } });
            // An array fills the range cell by cell. The single value in the next line goes into
            // every cell of C6:C7.
            excel.setRangeValue("A6", "B7", new object[,] { { "p", "q" }, { "r", "s" } });
            excel.setRangeValue("C6", "C7", "x");
            excel.SetSheetName("明細2");
            excel.ExcelSave();
            excel.Release();

            using (var book = Saved())
            {
                var sheet = book.Worksheet(2);
                Assert.Equal("明細2", sheet.Name);
                Assert.Equal(8, sheet.Range("B3:E4").Cells().Count(c => c.GetString() == "済"));
                Assert.Equal("", sheet.Cell("F4").GetString());
                Assert.Equal(new[] { "a", "1" }, new[] { sheet.Cell("A1").GetString(), sheet.Cell("B1").GetString() });
                // Cells() reads row by row, so row 6 gives p, q, x and row 7 gives r, s, x.
                Assert.Equal(new[] { "p", "q", "x", "r", "s", "x" }, sheet.Range("A6:C7").Cells().Select(c => c.GetString()));
            }
        }

        [Fact]
        public void SheetCopies_PutTheLastSheetsCopyInFront_AndDeleteSheetRemovesOne()
        {
            var excel = new ExcelObject(false, false, path);
            // The copy becomes the active sheet, so the rename below hits it, and 表紙 is left to
            // delete by name.
            excel.ExcelSheetCopy();
            Assert.Equal(3, excel.getSheetCount());
            excel.SetSheetName("先頭");
            excel.ExcelSheetCopy(2);
            excel.SetSheetName("二番");
            excel.DeleteSheet("表紙");
            excel.ExcelSave();
            excel.Release();

            using (var book = Saved())
            {
                Assert.Equal(new[] { "先頭", "二番", "明細" }, book.Worksheets.Select(s => s.Name));
            }
        }

        [Fact]
        public void LinesColourAndProtection_AreSaved()
        {
            var excel = new ExcelObject(false, false, path);
            // Both SetLine forms draw only the outline, so A1 has no right border. Each also sets
            // a diagonal: down in A1, up in E5, the far corner of D4:E5.
            excel.SetLine("A1", "B2");
            excel.SetLine(4, 4, 5, 5);
            excel.SetColorForRange(1, 1, 2, 2, "FF8000");
            excel.setSheetProtection("pw");
            excel.ExcelSave();
            excel.Release();

            using (var book = Saved())
            {
                var sheet = book.Worksheet(1);
                Assert.Equal(XLBorderStyleValues.Thin, sheet.Cell("A1").Style.Border.LeftBorder);
                Assert.Equal(XLBorderStyleValues.Thin, sheet.Cell("B2").Style.Border.BottomBorder);
                Assert.Equal(XLBorderStyleValues.None, sheet.Cell("A1").Style.Border.RightBorder);
                Assert.True(sheet.Cell("A1").Style.Border.DiagonalDown && sheet.Cell("E5").Style.Border.DiagonalUp);
                Assert.Equal(XLBorderStyleValues.Thin, sheet.Cell("E5").Style.Border.RightBorder);
                // The colour is passed as RRGGBB text, and only the low 24 bits are compared so
                // the alpha byte is ignored.
                Assert.Equal(0xFF8000, sheet.Cell("B2").Style.Fill.BackgroundColor.Color.ToArgb() & 0xFFFFFF);
                Assert.True(sheet.Protection.IsProtected);
            }
        }

        [Fact]
        public void CloseBookThenRelease_DropsUnsavedChanges()
        {
            var excel = new ExcelObject(false, false, path);
            excel.SetTextForRange(1, 1, 1, 1, "変更");
            // CloseBook before Release drops the edit, so the file still holds 見出し.
            excel.CloseBook();
            excel.Release();

            using (var book = Saved())
            {
                Assert.Equal("見出し", book.Worksheet(1).Cell("A1").GetString());
            }
        }

        [Fact]
        public void MissingSheetOrTakenName_Throws()
        {
            var excel = new ExcelObject(false, false, path);

            // Sheet 3 does not exist, and 明細 is already taken, so both calls throw.
            Assert.ThrowsAny<ArgumentException>(() => excel.ActivateSheet(3));
            Assert.ThrowsAny<ArgumentException>(() => excel.SetSheetName("明細"));
            excel.Release();
        }
    }
}
