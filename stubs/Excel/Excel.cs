// A stand-in for Excel's COM object model (the namespace Excel), for machines where Excel cannot
// run. It holds only the members that CommonProcessLib's ExcelObject.cs and
// CommonConstantClass.getPhonetic call, and hands the workbook work to ClosedXML.
// GetPhonetic has no Excel dictionary to read kanji with: it gives hiragana as katakana and
// leaves every other character as it is.
// Application, Workbooks, Workbook, Worksheet and Range extend an imported COM class (their own
// IUnknown is a COM-callable wrapper of a plain object), so Marshal.ReleaseComObject accepts them
// as it accepts Excel's objects. Their state is reached through members, never as fields from
// outside, because the runtime treats such objects as proxies.
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Excel
{
    public enum XlBordersIndex
    {
        xlDiagonalDown = 5, xlDiagonalUp = 6, xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9,
        xlEdgeRight = 10, xlInsideVertical = 11, xlInsideHorizontal = 12,
    }

    public enum XlLineStyle { xlContinuous = 1, xlLineStyleNone = -4142 }

    public enum XlBorderWeight { xlThin = 2 }

    public enum Constants { xlAutomatic = -4105 }

    /// <summary>The imported COM class the stand-in's released objects extend.</summary>
    [ComImport, Guid("656ddcc5-4a77-4bd2-8f8d-e1b918189c6d")]
    public class ComObjectBase
    {
    }

    /// <summary>
    /// The one class that calls ComObjectBase's constructor. Mono finds no body for that
    /// constructor and says so once ("cant resolve internal call ... out of sync"), then goes on;
    /// with a single caller the notice comes once a run.
    /// </summary>
    public abstract class ComObject : ComObjectBase
    {
    }

    internal static class ComIdentity
    {
        /// <summary>Gives each new object its own IUnknown.</summary>
        internal static IntPtr Create(IntPtr aggregator)
        {
            return Marshal.GetIUnknownForObject(new object());
        }
    }

    public class Application : ComObject
    {
        static Application() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }

        public bool Visible { get; set; }

        public bool DisplayAlerts { get; set; }

        public Workbooks Workbooks { get { return new Workbooks(); } }

        public string GetPhonetic(object Text)
        {
            return new string(Text.ToString().Select(c => c >= 'ぁ' && c <= 'ゖ' ? (char)(c + 0x60) : c).ToArray());
        }
    }

    public class ApplicationClass : Application
    {
        static ApplicationClass() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }
    }

    public class Workbooks : ComObject
    {
        static Workbooks() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }

        public Workbook Open(object Filename, object UpdateLinks, object ReadOnly, object Format, object Password,
            object WriteResPassword, object IgnoreReadOnlyRecommended, object Origin, object Delimiter,
            object Editable, object Notify, object Converter, object AddToMru)
        {
            return new Workbook(new XLWorkbook((string)Filename));
        }
    }

    public class Workbook : ComObject
    {
        static Workbook() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }

        private readonly XLWorkbook xl;

        internal Workbook(XLWorkbook xl) { this.xl = xl; }

        public Sheets Sheets { get { return new Sheets(xl); } }

        public void Close(object SaveChanges, object Filename, object RouteWorkbook)
        {
            if (SaveChanges is bool && (bool)SaveChanges) xl.Save();
            xl.Dispose();
        }

        public void Save() { xl.Save(); }
    }

    public class Sheets
    {
        private readonly XLWorkbook xl;

        internal Sheets(XLWorkbook xl) { this.xl = xl; }

        public int Count { get { return xl.Worksheets.Count; } }

        /// <summary>A 1-based position or a sheet name.</summary>
        public object this[object Index]
        {
            get { return new Worksheet(Index is string ? xl.Worksheet((string)Index) : xl.Worksheet((int)Index)); }
        }
    }

    public class Worksheet : ComObject
    {
        static Worksheet() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }

        private readonly IXLWorksheet ws;

        internal Worksheet(IXLWorksheet ws) { this.ws = ws; }

        internal IXLWorksheet XL { get { return ws; } }

        public string Name { get { return ws.Name; } set { ws.Name = value; } }

        public void Activate() { ws.SetTabActive(); }

        /// <summary>Puts a copy named "name (n)" before Before, or else after After.</summary>
        public void Copy(object Before, object After)
        {
            int n = 2;
            string name;
            do
            {
                string suffix = " (" + n++ + ")";
                name = ws.Name.Substring(0, Math.Min(ws.Name.Length, 31 - suffix.Length)) + suffix;
            } while (ws.Workbook.Worksheets.Contains(name));
            ws.CopyTo(name, Before is Worksheet ? ((Worksheet)Before).XL.Position : ((Worksheet)After).XL.Position + 1);
        }

        public void Delete() { ws.Delete(); }

        public Range Cells { get { return new Range(ws.AsRange()); } }

        /// <summary>The rectangle from Cell1 to Cell2, each an address such as "B3" or a Range.</summary>
        public Range get_Range(object Cell1, object Cell2)
        {
            return new Range(ws.Range(Address(Cell1), Address(Cell2)));
        }

        public RangeAccessor Range { get { return new RangeAccessor(this); } }

        public void Protect(object Password, object DrawingObjects, object Contents, object Scenarios, object UserInterfaceOnly)
        {
            ws.Protect((string)Password);
        }

        private static string Address(object cell)
        {
            return cell is Range ? ((Range)cell).XL.FirstCell().Address.ToString() : (string)cell;
        }
    }

    /// <summary>Worksheet.Range[Cell1, Cell2].</summary>
    public class RangeAccessor
    {
        private readonly Worksheet sheet;

        internal RangeAccessor(Worksheet sheet) { this.sheet = sheet; }

        public Range this[object Cell1, object Cell2] { get { return sheet.get_Range(Cell1, Cell2); } }
    }

    public class Range : ComObject
    {
        static Range() { ExtensibleClassFactory.RegisterObjectCreationCallback(ComIdentity.Create); }

        private readonly IXLRange range;

        internal Range(IXLRange range) { this.range = range; }

        internal IXLRange XL { get { return range; } }

        /// <summary>The cell at Row, Col counted from the range's top-left cell (1-based).</summary>
        public object this[object Row, object Col] { get { return new Range(range.Cell((int)Row, (int)Col).AsRange()); } }

        /// <summary>The first cell's value (null when empty); set with an array to fill cell by cell.</summary>
        public object Value
        {
            get { IXLCell c = range.FirstCell(); return c.IsEmpty() ? null : c.Value; }
            set
            {
                Array data = value as Array;
                if (data == null)
                {
                    foreach (IXLCell c in range.Cells()) c.Value = value;
                    return;
                }
                int rows = Math.Min(data.GetLength(0), range.RowCount()), cols = Math.Min(data.GetLength(1), range.ColumnCount());
                for (int r = 0; r < rows; r++)
                    for (int c = 0; c < cols; c++)
                        range.Cell(r + 1, c + 1).Value = data.GetValue(r + data.GetLowerBound(0), c + data.GetLowerBound(1));
            }
        }

        public object Value2 { get { return Value; } set { Value = value; } }

        /// <summary>The first cell's text as shown.</summary>
        public object Text { get { return range.FirstCell().GetFormattedString(); } }

        public Borders Borders { get { return new Borders(range); } }

        public Interior Interior { get { return new Interior(range); } }
    }

    public class Borders
    {
        private readonly IXLRange range;

        internal Borders(IXLRange range) { this.range = range; }

        public Border this[XlBordersIndex Index] { get { return new Border(range, Index); } }
    }

    /// <summary>One border of a range: its edges, its inside lines or its diagonals.</summary>
    public class Border
    {
        private readonly IXLRange range;
        private readonly XlBordersIndex index;

        internal Border(IXLRange range, XlBordersIndex index) { this.range = range; this.index = index; }

        public object LineStyle
        {
            set { Apply((XlLineStyle)value == XlLineStyle.xlLineStyleNone ? XLBorderStyleValues.None : XLBorderStyleValues.Thin, null); }
        }

        public object Weight { set { Apply(XLBorderStyleValues.Thin, null); } }

        public object ColorIndex { set { Apply(null, XLColor.Black); } }

        private void Apply(XLBorderStyleValues? style, XLColor color)
        {
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: Set(range.FirstColumn(), index, style, color); break;
                case XlBordersIndex.xlEdgeRight: Set(range.LastColumn(), index, style, color); break;
                case XlBordersIndex.xlEdgeTop: Set(range.FirstRow(), index, style, color); break;
                case XlBordersIndex.xlEdgeBottom: Set(range.LastRow(), index, style, color); break;
                case XlBordersIndex.xlInsideVertical:
                    for (int i = 2; i <= range.ColumnCount(); i++)
                    {
                        Set(range.Column(i), XlBordersIndex.xlEdgeLeft, style, color);
                        Set(range.Column(i - 1), XlBordersIndex.xlEdgeRight, style, color);
                    }
                    break;
                case XlBordersIndex.xlInsideHorizontal:
                    for (int i = 2; i <= range.RowCount(); i++)
                    {
                        Set(range.Row(i), XlBordersIndex.xlEdgeTop, style, color);
                        Set(range.Row(i - 1), XlBordersIndex.xlEdgeBottom, style, color);
                    }
                    break;
                default:
                    if (style.HasValue && index == XlBordersIndex.xlDiagonalDown) range.Style.Border.DiagonalDown = style != XLBorderStyleValues.None;
                    if (style.HasValue && index == XlBordersIndex.xlDiagonalUp) range.Style.Border.DiagonalUp = style != XLBorderStyleValues.None;
                    Set(range, index, style, color);
                    break;
            }
        }

        private static void Set(IXLRangeBase target, XlBordersIndex side, XLBorderStyleValues? style, XLColor color)
        {
            IXLBorder b = target.Style.Border;
            switch (side)
            {
                case XlBordersIndex.xlEdgeLeft: if (style.HasValue) b.LeftBorder = style.Value; if (color != null) b.LeftBorderColor = color; break;
                case XlBordersIndex.xlEdgeRight: if (style.HasValue) b.RightBorder = style.Value; if (color != null) b.RightBorderColor = color; break;
                case XlBordersIndex.xlEdgeTop: if (style.HasValue) b.TopBorder = style.Value; if (color != null) b.TopBorderColor = color; break;
                case XlBordersIndex.xlEdgeBottom: if (style.HasValue) b.BottomBorder = style.Value; if (color != null) b.BottomBorderColor = color; break;
                default: if (style.HasValue) b.DiagonalBorder = style.Value; if (color != null) b.DiagonalBorderColor = color; break;
            }
        }
    }

    public class Interior
    {
        private readonly IXLRange range;

        internal Interior(IXLRange range) { this.range = range; }

        /// <summary>An OLE (BGR) colour number.</summary>
        public object Color
        {
            set { range.Style.Fill.BackgroundColor = XLColor.FromColor(ColorTranslator.FromOle((int)value)); }
        }
    }
}
