/*
 * Tests for the shared helpers: Shift_JIS text checks and byte-based cutting, rounding and number
 * formatting, two-digit year numbering, company-name abbreviation, file grep, the input checks in
 * Checker.DoCheck, and the 工程 name and ID tables in Operation. Most cases are pure calls with
 * inline data. Only the CheckCode failure case touches the UI, and only the Grep case touches the
 * file system; each sets up and removes what it uses inside the test. In Shift_JIS an ASCII
 * character takes one byte and a hiragana takes two, and the byte cases below are counted that
 * way.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CommonClassLib.Const.Db.Tables.PostgreSQL;
using CommonControlsLib.Controls;
using CommonProcessLib.Check;
using CommonProcessLib.Process;
using Xunit;

namespace CommonProcessLib.Tests
{
    /// <summary>CommonConstantClass, StringOperation, Checker.DoCheck and Operation.</summary>
    public class HelperTests
    {
        #region CommonConstantClass

        [Fact]
        public void CheckCode_AcceptsShiftJisText()
        {
            // The test expects every character here, including the circled digit and the
            // half-width kana, to pass the check.
            Assert.True(CommonConstantClass.CheckCode("株式会社テスト①ｱｲｳ", "JobName"));
        }

        [Fact]
        public void CheckCode_TextOutsideShiftJis_ShowsMessageAndReturnsFalse()
        {
            string shown = null;
            bool result;
            // A Windows Forms timer ticks on the UI message loop, and that loop keeps running
            // while CheckCode is blocked showing its message. The tick can therefore close the
            // form and let CheckCode return; without the timer the test would wait for a click.
            using (var closer = new Timer { Interval = 200 })
            {
                closer.Tick += (s, e) =>
                {
                    // ToArray copies the list first because closing a form removes it from
                    // Application.OpenForms, which would break the enumeration. shown keeps the
                    // caption of the last form closed.
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) { shown = f.Text; f.Close(); }
                };
                closer.Start();
                // é has no Shift_JIS code, so the check is expected to fail and show a form.
                result = CommonConstantClass.CheckCode("Café", "備考");
            }

            Assert.False(result);
            Assert.NotNull(shown);
        }

        /// <summary>
        /// Fraction code 1 rounds half away from zero: 2.5 gives 3, not the 2 of banker's rounding.
        /// Codes 2 and 3 round any fraction away from zero: -1.2 gives -2 and 1.2 gives 2. Code 9
        /// is expected to give 0.
        /// </summary>
        [Theory]
        [InlineData(2.5, 1, 3)]
        [InlineData(-2.5, 1, -3)]
        [InlineData(-1.2, 2, -2)]
        [InlineData(1.2, 3, 2)]
        [InlineData(1.7, 9, 0)]
        public void GetFraction_RoundsByFractionCode(double data, int fraction, int expected)
        {
            Assert.Equal(expected, CommonConstantClass.getFraction(data, fraction));
        }

        [Fact]
        public void ReplaceComma_WritesFullWidthPunctuationAndTriangleForMinus()
        {
            // -1234.5 formatted with #,0.0 is -1,234.5. The expected text replaces the minus with
            // a leading △ and uses full-width forms of the comma and the point.
            Assert.Equal("△1，234．5", CommonConstantClass.ReplaceComma(-1234.5, "#,0.0"));
        }

        [Fact]
        public void GetNarrowString_MakesHalfWidthKatakana()
        {
            // Full-width letters and digits become ASCII, and hiragana become half-width katakana.
            Assert.Equal("ABC123ｱｲｳ", CommonConstantClass.getNarrowString("ＡＢＣ１２３あいう"));
        }

        /// <summary>
        /// Each hiragana is two bytes. A 4-byte limit keeps two characters. A 3-byte limit keeps
        /// only あ, because い would straddle the limit and is not padded. Short ASCII text is padded
        /// with spaces up to 4 bytes.
        /// </summary>
        [Theory]
        [InlineData("あいう", 4, "あい")]
        [InlineData("ab", 4, "ab  ")]
        [InlineData("あいう", 3, "あ")]
        public void LeftB_CutsOrPadsToShiftJisBytes(string value, int length, string expected)
        {
            Assert.Equal(expected, CommonConstantClass.LeftB(value, length));
        }

        /// <summary>
        /// The result is a two-digit year in which January to May belong to the previous year:
        /// 2024-05-31 gives 23 and 2024-06-01 gives 24.
        /// </summary>
        [Theory]
        [InlineData("2024-01-15", 23)]
        [InlineData("2024-05-31", 23)]
        [InlineData("2024-06-01", 24)]
        [InlineData("2024-12-31", 24)]
        public void GetTargetDateYear_JanuaryToMayCountAsPreviousYear(string date, int expected)
        {
            Assert.Equal(expected, CommonConstantClass.getTargetDateYear(DateTime.Parse(date)));
        }

        [Fact]
        public void GetNowYear_JanuaryToMayCountAsPreviousYear()
        {
            DateTime now = DateTime.Now;
            // The expected value is rebuilt from the clock with the same rule. For example, March
            // 2025 gives 25 - 1 = 24.
            Assert.Equal(now.Year % 100 - (now.Month <= 5 ? 1 : 0), CommonConstantClass.getNowYear());
        }

        [Fact]
        public void CompanyNames_AbbreviateAndExpand()
        {
            // Every 株式会社 becomes ㈱ and every 有限会社 becomes ㈲, and the second call turns the result
            // back into the original text.
            Assert.Equal("㈱山田製作所・㈲川", CommonConstantClass.changeAbbreviation("株式会社山田製作所・有限会社川"));
            Assert.Equal("株式会社山田製作所・有限会社川", CommonConstantClass.changeCompanyAcronym("㈱山田製作所・㈲川"));
        }

        [Fact]
        public void Grep_ListsMatchingFilesOfTheTopFolderOnly()
        {
            // A GUID in the folder name keeps runs from sharing files. The sub folder holds a
            // matching .txt file to show that the search does not recurse.
            string dir = Path.Combine(Path.GetTempPath(), "h3grep" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "sub"));
            try
            {
                File.WriteAllText(Path.Combine(dir, "a.txt"), "order FOO-1");
                File.WriteAllText(Path.Combine(dir, "b.txt"), "nothing");
                File.WriteAllText(Path.Combine(dir, "c.log"), "foo");
                File.WriteAllText(Path.Combine(dir, "sub", "d.txt"), "foo");

                // Only a.txt matches. c.log fails the *.txt pattern and sub/d.txt lies below the
                // top folder. With true, foo also matches the upper-case FOO-1.
                Assert.Equal(new[] { Path.Combine(dir, "a.txt") }, CommonConstantClass.Grep(dir, "foo", "*.txt", true));
                // With false, a.txt no longer matches because its text has FOO in upper case, so
                // the result is empty.
                Assert.Empty(CommonConstantClass.Grep(dir, "foo", "*.txt", false));
            }
            finally
            {
                // Deleting recursively removes the sub folder too, and the finally block runs it
                // even when an assertion fails.
                Directory.Delete(dir, true);
            }
        }

        #endregion

        #region StringOperation

        [Fact]
        public void ByteHelpers_CountAndCutByShiftJisBytes()
        {
            // a is one byte and each hiragana is two, so 1 + 2 × 3 = 7; null counts as 0.
            Assert.Equal(7, StringOperation.GetByteCount("aあいう"));
            Assert.Equal(0, StringOperation.GetByteCount(null));
            Assert.Equal("aあ", StringOperation.LeftByte("aあいう", 3));
            // A 4-byte cut would split い (bytes 4–5), so the partial character is dropped and the
            // result equals the 3-byte cut. A size past the end returns the whole text.
            Assert.Equal("aあ", StringOperation.LeftByte("aあいう", 4));
            Assert.Equal("aあいう", StringOperation.LeftByte("aあいう", 10));
            // The start is a one-based byte position: byte 2 is the first byte of あ and byte 4 the
            // first of い. A length that runs past the end stops at the end, and with no length the
            // rest of the text is returned.
            Assert.Equal("あい", StringOperation.MidByte("aあいう", 2, 4));
            Assert.Equal("いう", StringOperation.MidByte("aあいう", 4, 6));
            Assert.Equal("あいう", StringOperation.MidByte("aあいう", 2, 8));
            Assert.Equal("いう", StringOperation.MidByte("aあいう", 4));
            // RightByte counts from the end, so 2 bytes is the last character う.
            Assert.Equal("う", StringOperation.RightByte("aあいう", 2));
            Assert.Equal("aあいう", StringOperation.RightByte("aあいう", 10));
        }

        [Fact]
        public void ByteHelpers_RejectNegativeSizesAndStart()
        {
            Assert.Throws<ArgumentOutOfRangeException>(() => StringOperation.LeftByte("abc", -1));
            // Start 0 is rejected because the start is one-based.
            Assert.Throws<ArgumentOutOfRangeException>(() => StringOperation.MidByte("abc", 0, 1));
        }

        #endregion

        #region Checker

        /// <summary>
        /// Empty text and space-only text count as not input. IsInWide is true once the text holds
        /// a double-byte character.
        /// </summary>
        [Theory]
        [InlineData("", true, false)]
        [InlineData("   ", true, false)]
        [InlineData(" abc ", false, false)]
        [InlineData("aあ", false, true)]
        public void DoCheck_TextBox_NotInputOrInWide(string text, bool notInput, bool inWide)
        {
            ICheckerResult result = Checker.DoCheck(new CustomTextBox { Text = text });

            Assert.Equal(notInput, result.IsNotInput());
            Assert.Equal(inWide, result.IsInWide());
        }

        [Theory]
        [InlineData("abc", Checker.LengthKinds.OfByte, false, false)]
        [InlineData(" ab ", Checker.LengthKinds.OfByte, true, false)]
        [InlineData("あい", Checker.LengthKinds.OfByte, true, true)]
        [InlineData("あいう", Checker.LengthKinds.OfLength, false, false)]
        [InlineData("abcd", Checker.LengthKinds.OfLength, true, true)]
        public void DoCheck_Length_NotJustAndOver(string text, Checker.LengthKinds kind, bool notJust, bool over)
        {
            // The limit is 3. OfByte counts Shift_JIS bytes and OfLength counts characters. " ab "
            // is reported as not exactly 3 yet not over, which fits counting after the surrounding
            // spaces are trimmed. あい is 4 bytes, so both flags are set.
            ICheckerResult result = Checker.DoCheck(new CustomTextBox { Text = text }, 3, kind);

            Assert.Equal(notJust, result.IsNotLengthJust());
            Assert.Equal(over, result.IsLengthOver());
        }

        [Theory]
        [InlineData("2024", "2", "29", false)]
        [InlineData("2023", "2", "29", true)]
        [InlineData("", "", "", true)]
        [InlineData("２０２４", "2", "29", true)]
        public void DoCheck_Date_NotDate(string year, string month, string day, bool notDate)
        {
            // 2024-02-29 is a real leap day and 2023-02-29 is not. All-blank parts count as not a
            // date, and so does a year written in full-width digits.
            ICheckerResult result = Checker.DoCheck(new CustomTextBox { Text = year }, new CustomTextBox { Text = month }, new CustomTextBox { Text = day });

            Assert.Equal(notDate, result.IsNotDate());
        }

        [Theory]
        [InlineData("1", false)]
        [InlineData("10", false)]
        [InlineData("10.5", true)]
        [InlineData("0", true)]
        [InlineData("abc", false)]
        public void DoCheck_Range_BoundsInclusive(string text, bool rangeOver)
        {
            // Both bounds, 1 and 10, are inside the range, while 10.5 and 0 fall outside.
            // Non-numeric text is not reported as out of range.
            Assert.Equal(rangeOver, Checker.DoCheck(new CustomTextBox { Text = text }, 1, 10).IsRangeOver());
        }

        [Fact]
        public void DoCheck_BlankPickerAndUnselectedCombo()
        {
            var picker = new CustomDateTimePicker { NullValueSupport = true };
            // With NullValueSupport on, a null Value is the blank state that DoCheck reports as
            // not input.
            picker.Value = null;
            var combo = new CustomComboBox();
            combo.Items.Add(new CustomComboBoxItemType("1", "A"));

            Assert.True(Checker.DoCheck(picker).IsNotInput());
            Assert.True(Checker.DoCheck(combo).IsNotSelect());
            // The combo has an item but no selection until SelectedIndex is set.
            combo.SelectedIndex = 0;
            Assert.False(Checker.DoCheck(combo).IsNotSelect());
        }

        #endregion

        #region Operation

        [Fact]
        public void Operation_NamesAndIdsMatchOneToOne()
        {
            var names = Operation.Get工程NameList();

            // The full list has 63 names, and names and IDs must map one to one in both
            // directions.
            Assert.Equal(63, names.Count);
            Assert.Equal(DEF._設計, names[0]);
            Assert.Equal(DEF._梱包, Operation.Get工程Name((int)Operation.ID.梱包));
            // The line lists look names up by position, which needs 工程ARRAY[i].ID == i + 1.
            Assert.Equal(Enumerable.Range(1, 63), Operation.工程ARRAY.Select(p => p.ID));
            Assert.Equal(Enumerable.Range(1, 63), names.Select(Operation.GetID));
            // ID 64 is past the end and gives an empty name. An unknown name gives -1.
            Assert.Equal("", Operation.Get工程Name(64));
            Assert.Equal(-1, Operation.GetID("無い工程"));
        }

        [Theory]
        [InlineData("02", "01")]
        [InlineData("06", "05")]
        public void Get工程NameList_LinesSharingAList(string line, string sameAs)
        {
            Assert.Equal(Operation.Get工程NameList(sameAs), Operation.Get工程NameList(line));
        }

        [Fact]
        public void Get工程NameList_ByLine_NamesTheListedIds()
        {
            Assert.Equal(Operation.線種10Array.Select(Operation.Get工程Name), Operation.Get工程NameList("10"));
            Assert.Equal(Operation.線種04Array.Count, Operation.Get工程NameList("04").Count);
            Assert.Equal(new[] { DEF._旋盤, DEF._MC }, Operation.Get工程NameList("07").Skip(12).Take(2));
            Assert.Empty(Operation.Get工程NameList("09"));
        }

        #endregion
    }
}
