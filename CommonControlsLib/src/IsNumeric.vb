' Stand-in for one member of VB's run-time library, for Mono: Mono's
' Microsoft.VisualBasic.Information.IsNumeric refuses full-width digits such as "１２３", which
' .NET accepts. A module of the root namespace is found before the imported Microsoft.VisualBasic,
' so the controls' own IsNumeric calls come here unchanged.
''' <summary>
''' IsNumeric の代わり(Mono 用)
''' </summary>
Friend Module MonoInformation

    ''' <summary>
    ''' 全角を半角にしてから Microsoft.VisualBasic の IsNumeric で数値か判定します
    ''' </summary>
    ''' <param name="Expression">判定する文字列</param>
    Public Function IsNumeric(ByVal Expression As String) As Boolean
        Return Microsoft.VisualBasic.Information.IsNumeric(StrConv(Expression, VbStrConv.Narrow, 0))
    End Function

End Module
