/*
 * Validates custom WinForms controls and reports the outcome as a set of flags. Each DoCheck
 * overload creates a fresh CheckerResult, sets only the flags for the rules that fail, and returns
 * it as ICheckerResult. The caller reads the flags through the Is... methods and, for each failing
 * flag, calls ViewMessage with the matching MessageKinds value to show a warning box. Length
 * checks take a LengthKinds value that chooses between StringOperation.GetByteCount and the
 * character count, and the same value passed to ViewMessage picks the wording. The class holds no
 * state, so the overloads can be called in any order.
 */
using System;
using System.Windows.Forms;
using CommonControlsLib.Controls;
using CommonProcessLib.Process;
using Microsoft.VisualBasic;

namespace CommonProcessLib.Check
{
    /// <summary>
    /// データチェッククラス
    /// </summary>
    public class Checker
    {
        /// <summary>
        /// 長さの体系
        /// </summary>
        public enum LengthKinds
        {
            /// <summary>
            /// バイト
            /// </summary>
            OfByte = 0,

            /// <summary>
            /// 文字
            /// </summary>
            OfLength = 1
        }

        /// <summary>
        /// メッセージ
        /// </summary>
        public enum MessageKinds
        {
            /// <summary>
            /// 入力
            /// </summary>
            NotInput = 0,

            /// <summary>
            /// 選択
            /// </summary>
            NotSelect = 1,

            /// <summary>
            /// 日付
            /// </summary>
            NotDate = 2,

            /// <summary>
            /// 長さ
            /// </summary>
            NotLengthJust = 3,

            /// <summary>
            /// 最大長さ
            /// </summary>
            LengthOver = 4,

            /// <summary>
            /// 範囲
            /// </summary>
            RangeOver = 5,

            /// <summary>
            /// 半角
            /// </summary>
            InWide = 6
        }

        /// <summary>
        /// 入力チェボックスでのチェック処理
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomTextBox aTarget)
        {
            var result = new CheckerResult();
            // The text is trimmed before both tests, so surrounding spaces neither count as input
            // nor enter the width comparison. The else makes the two flags exclusive: empty input
            // sets only NotInput and skips the width test. Otherwise InWide is set whenever the
            // GetByteCount result for the trimmed text differs from its character count.
            if (aTarget.IsEmptyValue(true)) result.Value.NotInput = true;
            else if (StringOperation.GetByteCount(aTarget.Text.Trim()) != aTarget.Text.Trim().Length) result.Value.InWide = true;
            return result;
        }

        /// <summary>
        /// 日付で入力チェック
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomDateTimePicker aTarget)
        {
            var result = new CheckerResult();
            // Only emptiness is tested here, and IsNothingValue decides what counts as no date.
            // NotInput is the only flag this overload can set.
            if (aTarget.IsNothingValue()) result.Value.NotInput = true;
            return result;
        }

        /// <summary>
        /// ドロップダウンの入力チェック
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomComboBox aTarget)
        {
            var result = new CheckerResult();
            // NotSelect is the only flag this overload can set, and IsSelected decides what counts
            // as a selection.
            if (!aTarget.IsSelected()) result.Value.NotSelect = true;
            return result;
        }

        /// <summary>
        /// 入力チェボックスでのチェック処理
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <param name="aLength">長さ</param>
        /// <param name="aLengthKind">長さの体系</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomTextBox aTarget, short aLength, LengthKinds aLengthKind)
        {
            // Both switches below trim and measure the same way, so text longer than aLength sets
            // both flags. For example, with aLength 5 and OfLength, "abcdef" has length 6, so 6 !=
            // 5 sets NotLengthJust and 6 > 5 sets LengthOver. "abc" sets only NotLengthJust, and
            // empty text also sets NotLengthJust unless aLength is 0.
            var result = new CheckerResult();

            // 一定長さ
            switch (aLengthKind)
            {
                case LengthKinds.OfByte:
                    if (StringOperation.GetByteCount(aTarget.Text.Trim()) != aLength) result.Value.NotLengthJust = true;
                    break;
                case LengthKinds.OfLength:
                    if (aTarget.Text.Trim().Length != aLength) result.Value.NotLengthJust = true;
                    break;
            }

            // 超過
            switch (aLengthKind)
            {
                // This second measurement lets a caller that only wants a maximum-length rule read
                // IsLengthOver and ignore NotLengthJust.
                case LengthKinds.OfByte:
                    if (StringOperation.GetByteCount(aTarget.Text.Trim()) > aLength) result.Value.LengthOver = true;
                    break;
                case LengthKinds.OfLength:
                    if (aTarget.Text.Trim().Length > aLength) result.Value.LengthOver = true;
                    break;
            }
            // A LengthKinds value outside the two cases sets neither flag.
            return result;
        }

        /// <summary>
        /// 日付チェック
        /// </summary>
        /// <param name="aYear">対象[年]</param>
        /// <param name="aMonth">対象[月]</param>
        /// <param name="aDay">対象[日]</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomTextBox aYear, CustomTextBox aMonth, CustomTextBox aDay)
        {
            var result = new CheckerResult();
            // The three fields are joined with slashes without trimming. An empty field therefore
            // leaves two adjacent slashes, and an out-of-range part such as month "13" makes the
            // parse fail.
            var aTargetDate = string.Format("{0}/{1}/{2}", aYear.Text, aMonth.Text, aDay.Text);
            DateTime date;
            // Either of two tests sets NotDate, and the second never clears the first. This one
            // uses DateTime.TryParse with the current culture. The next one compares GetByteCount
            // of the text before and after Strings.StrConv with VbStrConv.Narrow; if narrowing
            // changes the byte count, the text held wide characters and is rejected even when it
            // parses.
            if (!DateTime.TryParse(aTargetDate, out date)) result.Value.NotDate = true;
            // 半角check
            if (StringOperation.GetByteCount(aTargetDate) != StringOperation.GetByteCount(Strings.StrConv(aTargetDate, VbStrConv.Narrow))) result.Value.NotDate = true;
            return result;
        }

        /// <summary>
        /// サイズチェック
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <param name="aMinValue">最小値</param>
        /// <param name="aMaxValue">最大値</param>
        /// <returns>チェック結果</returns>
        public static ICheckerResult DoCheck(CustomTextBox aTarget, double aMinValue, double aMaxValue)
        {
            var result = new CheckerResult();
            double value;
            // Text that double.TryParse cannot read under the current culture, including empty
            // text, sets no flag. A non-numeric entry therefore passes this check, so pair it with
            // another check when that matters.
            if (double.TryParse(aTarget.Text, out value))
            {
                // Both bounds are inclusive. With min 1 and max 10, "1" and "10" pass, while "0"
                // and "10.5" set RangeOver.
                if ((value < aMinValue) || (value > aMaxValue)) result.Value.RangeOver = true;
            }
            return result;
        }
        
        /// <summary>
        /// 入力チェックの結果
        /// </summary>
        protected class CheckerResult : ICheckerResult
        {
            /// <summary>
            /// 値
            /// </summary>
            public ResultValue Value;

            /// <summary>値</summary>
            public struct ResultValue
            {
                /// <summary>未入力</summary>
                public bool NotInput;

                /// <summary>未選択</summary>
                public bool NotSelect;

                /// <summary>日にち</summary>
                public bool NotDate;

                /// <summary>一定長さでない</summary>
                public bool NotLengthJust;

                /// <summary>長さ超過</summary>
                public bool LengthOver;

                /// <summary>範囲オーバー</summary>
                public bool RangeOver;

                /// <summary>半角</summary>
                public bool InWide;
            }

            /// <summary>
            /// 未入力か
            /// </summary>
            /// <returns>未入力か</returns>
            public bool IsNotInput()
            {
                // Value is a public field, not a property, so DoCheck can assign
                // result.Value.NotInput directly on the stored struct; a property would return a
                // copy. All flags start false, so each getter returns false unless a DoCheck
                // overload set its flag.
                return Value.NotInput;
            }

            /// <summary>
            /// 未選択か
            /// </summary>
            /// <returns>未選択か</returns>
            public bool IsNotSelect()
            {
                // Only the combo box overload sets NotSelect.
                return Value.NotSelect;
            }

            /// <summary>
            /// 日にちか
            /// </summary>
            /// <returns>日にちか</returns>
            public bool IsNotDate()
            {
                // Only the three-field date overload sets NotDate, through either its parse test
                // or its width test.
                return Value.NotDate;
            }

            /// <summary>
            /// 一定長さでないか
            /// </summary>
            /// <returns>一定長さでないか</returns>
            public bool IsNotLengthJust()
            {
                // NotLengthJust is set by the length overload whenever the measured length differs
                // from aLength, whether the text is shorter or longer.
                return Value.NotLengthJust;
            }

            /// <summary>
            /// 長さ超過か
            /// </summary>
            /// <returns>長さ超過か</returns>
            public bool IsLengthOver()
            {
                return Value.LengthOver;
            }

            /// <summary>
            /// 範囲オーバーか
            /// </summary>
            /// <returns>範囲オーバーか</returns>
            public bool IsRangeOver()
            {
                // Only the min/max overload sets RangeOver, and only for text that parses as a
                // number.
                return Value.RangeOver;
            }

            /// <summary>
            /// 半角か
            /// </summary>
            /// <returns>半角か</returns>
            public bool IsInWide()
            {
                // Only the single-argument text box overload sets InWide, when the byte count and
                // character count of the trimmed text differ.
                return Value.InWide;
            }
        }


        /// <summary>
        /// メッセージの表示
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <param name="aMessageKind">メッセージの種類</param>
        public static void ViewMessage(string aTarget, MessageKinds aMessageKind)
        {
            // Length and range arguments are filled with zeros. Those values appear only in
            // messages for NotLengthJust, LengthOver and RangeOver, so this form suits the other
            // kinds.
            ViewMessage(aTarget, aMessageKind, 0, LengthKinds.OfLength, 0, 0);
        }

        /// <summary>
        /// メッセージの表示
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <param name="aMessageKind">メッセージの種類</param>
        /// <param name="aLength">長さ</param>
        /// <param name="aLengthKind">長さの種類</param>
        /// <param name="aMinValue">最小値</param>
        /// <param name="aMaxValue">最大値</param>
        public static void ViewMessage(string aTarget, MessageKinds aMessageKind, short aLength, LengthKinds aLengthKind, double aMinValue, double aMaxValue)
        {
            string message = null;
            // Each kind builds its text around the bracketed target name. The length kinds also
            // switch on aLengthKind to say bytes or characters.
            switch (aMessageKind)
            {
                case MessageKinds.NotInput:
                    message = string.Format("【{0}】を入力してください。", aTarget);
                    break;
                case MessageKinds.NotSelect:
                    message = string.Format("【{0}】を選択してください。", aTarget);
                    break;
                case MessageKinds.NotDate:
                    message = string.Format("【{0}】を正しく入力してください。", aTarget);
                    break;
                case MessageKinds.NotLengthJust:
                    switch (aLengthKind)
                    {
                        case LengthKinds.OfByte:
                            // For an exact byte length the message speaks of digits (桁), while the
                            // over-length byte message below says Byte.
                            message = string.Format("【{0}】は{1}桁で入力してください。", aTarget, aLength);
                            break;
                        case LengthKinds.OfLength:
                            message = string.Format("【{0}】は{1}文字で入力してください。", aTarget, aLength);
                            break;
                    }
                    break;
                case MessageKinds.LengthOver:
                    switch (aLengthKind)
                    {
                        case LengthKinds.OfByte:
                            message = string.Format("【{0}】は{1}Byte以内で入力してください。", aTarget, aLength);
                            break;
                        case LengthKinds.OfLength:
                            message = string.Format("【{0}】は{1}文字以内で入力してください。", aTarget, aLength);
                            break;
                    }
                    break;
                case MessageKinds.RangeOver:
                    // The bounds are formatted with the default double formatting, so 1 shows as
                    // "1" and 10.5 as "10.5".
                    message = string.Format("【{0}】は({1}～{2})の範囲で入力してください。", aTarget, aMinValue, aMaxValue);
                    break;
                case MessageKinds.InWide:
                    message = string.Format("【{0}】は半角で入力してください。", aTarget);
                    break;
                default:
                    // An integer cast to MessageKinds outside the seven defined values ends here
                    // instead of showing an empty box.
                    throw new ArgumentException();
            }
            // The box is modal and blocks until the user presses OK. Its title comes from
            // Application.ProductName and it shows an exclamation icon.
            MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// メッセージの表示
        /// </summary>
        /// <param name="aTarget">対象</param>
        /// <param name="aMessageOfContents">メッセージの内容</param>
        public static void ViewMessage(string aTarget, string aMessageOfContents)
        {
            // Free text is appended directly after the bracketed name with no separator, for
            // messages that MessageKinds does not cover.
            var message = string.Format("【{0}】{1}", aTarget, aMessageOfContents);
            MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
    }
}
