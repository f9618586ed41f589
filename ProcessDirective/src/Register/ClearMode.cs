namespace ProcessDirective.Register
{
    /// <summary>
    /// 画面クリアの契機
    /// </summary>
    public enum ClearMode
    {
        /// <summary>クリアボタン</summary>
        ClearButton
    }
}
