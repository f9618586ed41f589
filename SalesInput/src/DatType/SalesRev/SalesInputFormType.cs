namespace DatType.SalesRev
{
    /// <summary>
    /// 売上入力画面のモード
    /// </summary>
    public enum SalesInputFormType
    {
        /// <summary>新規(伝票番号なし)</summary>
        SalesInputFormType_Insert,
        /// <summary>更新(伝票番号を指定して開いた伝票)</summary>
        SalesInputFormType_UpData,
    }
}
