''' <summary>テスト共通: コントロールを載せて表示するフォームと、運用環境と同じ日本語カルチャ。</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own form, which is disposed
    ''' in Dispose.
    ''' </summary>
    Protected ReadOnly Host As New Form()
    ''' <summary>入力後にフォーカスを移す先。</summary>
    Protected ReadOnly Outside As New TextBox()

    Protected Sub New()
        ' Japanese culture, so number and date text match what the tests expect.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("ja-JP")
        Add(Outside)
    End Sub

    ''' <summary>コントロールをフォームに載せて表示し、ハンドルを持たせます。</summary>
    Protected Function Add(Of T As Control)(ByVal aControl As T) As T
        Host.Controls.Add(aControl)
        ' The form is shown on the first add so the controls get handles and can take focus.
        If Not Host.Visible Then Host.Show()
        Return aControl
    End Function

    ''' <summary>利用者の入力: フォーカスを当てて文字を入れ、別のコントロールへ移ります(Validating と LostFocus が起きます)。</summary>
    Protected Sub Enter(ByVal aControl As Control, ByVal aText As String)
        aControl.Focus()
        aControl.Text = aText
        Outside.Focus()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

End Class
