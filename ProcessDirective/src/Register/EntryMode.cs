namespace ProcessDirective.Register
{
    /// <summary>
    /// 登録モード (新規登録／更新)
    /// </summary>
    public static class EntryMode
    {
        /// <summary>true: 新規登録、false: 更新</summary>
        public static bool IsNew { get; private set; } = true;

        /// <summary>
        /// 登録モードの設定
        /// </summary>
        /// <param name="mode">true: 新規登録、false: 更新</param>
        public static void setMode(bool mode)
        {
            IsNew = mode;
        }
    }
}
