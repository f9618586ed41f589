namespace ProcessDirective.Check
{
    /// <summary>
    /// 入力データのチェック
    /// </summary>
    public static class DataCheck
    {
        /// <summary>指示書No・JobName に使用できない文字 (&amp; ~ " ' &gt; &lt; / : * ? \ |)</summary>
        private static readonly char[] PROGRAM_CHARS = { '&', '~', '"', '\'', '>', '<', '/', ':', '*', '?', '\\', '|' };

        /// <summary>
        /// 使用できない文字のチェック
        /// </summary>
        /// <param name="text">チェックする文字列</param>
        /// <returns>使用できない文字が含まれていれば true</returns>
        public static bool IsProgramCheck(string text)
        {
            return text.IndexOfAny(PROGRAM_CHARS) != -1;
        }
    }
}
