using System;
using System.Text;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
    public class StringOperation
    {
        /// <summary>
        /// All byte counts and cuts in this class use Shift_JIS, where most Japanese characters
        /// take 2 bytes and ASCII takes 1.
        /// </summary>
        private static string ENCODINGTYPE = "Shift_JIS";

        /// <summary>
        /// 文字列の左からByteSize分取り出す
        /// </summary>
        /// <param name="aTarget">対象文字列</param>
        /// <param name="ByteSize">取り出すバイト数</param>
        /// <returns>取り出した文字列</returns>
        public static string LeftByte(string aTarget, int ByteSize)
        {
            string result = aTarget;

            if (ByteSize < 0)
            {
                throw new ArgumentOutOfRangeException();
            }

            // Strings that already fit, including null or empty ones whose count is 0, are
            // returned unchanged.
            if (GetByteCount(aTarget) > ByteSize)
            {
                result = MidByte(aTarget, 1, ByteSize);
            
                //バイト数を超える間、一文字ずつ削る
                while (GetByteCount(result) > ByteSize)
                {
                    // A cut in the middle of a 2-byte character decodes to replacement chars that
                    // still count bytes (one on .NET, two on Mono), so the last char is dropped until
                    // the result fits. With "あいう" and 3 bytes the result becomes "あ".
                    result = result.Substring(0, result.Length - 1);
                }

            }

            return result;
        }



        public static string MidByte(string target, int StartValue)
        {
            byte[] temp;
            System.Text.Encoding encoding = System.Text.Encoding.GetEncoding(
                        ENCODINGTYPE);

            temp = encoding.GetBytes(target);
            
            // StartValue is 1-based; 1 returns the whole string.
            return encoding.GetString(temp, StartValue - 1, temp.Length - StartValue + 1);
        }

        public static string MidByte(string aTarget, int StartValue, int ByteSize)
        {
            string result = aTarget;

            if (StartValue <= 0)
            {
                throw new ArgumentOutOfRangeException();
            }

            if (ByteSize < 0)
            {
                throw new ArgumentOutOfRangeException();
            }

            // A string that already fits within ByteSize from its first byte is returned whole,
            // as are null and empty strings.
            if (GetByteCount(result) > ByteSize || (StartValue > 1 && GetByteCount(result) > 0))
            {

                byte[] temp;
                System.Text.Encoding encoding = System.Text.Encoding.GetEncoding(
                          ENCODINGTYPE);

                temp = encoding.GetBytes(aTarget);
                
                // StartValue is converted to a 0-based byte offset, the cut stops at the end of the
                // string, and it may split a 2-byte character.
                result = encoding.GetString(temp, StartValue - 1, Math.Min(ByteSize, temp.Length - StartValue + 1));
            }

            return result;
        }

        /// <summary>
        /// 文字列の右からByteSize分取り出す
        /// </summary>
        /// <param name="target">対象文字列</param>
        /// <param name="ByteSize">取り出すバイト数</param>
        /// <returns>取り出した文字列</returns>
        public static string RightByte(string target, int ByteSize)
        {
            byte[] temp;
            System.Text.Encoding encoding = System.Text.Encoding.GetEncoding(
                        ENCODINGTYPE);
            temp = encoding.GetBytes(target);
            // ByteSize larger than the byte length returns the whole string.
            return encoding.GetString(temp, Math.Max(0, temp.Length - ByteSize), Math.Min(ByteSize, temp.Length));
        }
       
        public static int GetByteCount(string aTarget)
        {
            // Null is treated as zero bytes, so callers may pass null.
            if (string.IsNullOrEmpty(aTarget))
            {
                return 0;
            }
            return System.Text.Encoding.GetEncoding(ENCODINGTYPE).GetByteCount(aTarget);            
        }
    }
}
