' Extends DataGridView so it can take part in ICleard clearing. Clear empties the rows and then
' calls the overridable Cleared hook, which does nothing here and lets a subclass reset its own
' state afterwards. CustomGroupBox calls Clear along with its other direct ICleard children, in
' tab order. The paint and key overrides only pass through to the base.
Namespace Controls
''' <summary></summary>
''' <remarks></remarks>
<Global.System.Drawing.ToolboxBitmap(GetType(CustomDataGridView), "CustomDataGridView.bmp")> _
Public Class CustomDataGridView
    Inherits DataGridView
    Implements ICleard

#Region "初期化処理"

    ''' <summary>コンストラクタ。</summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

    End Sub

#End Region

#Region "表現メソッド"

    '-------------------- イベント --------------------

    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub
    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub

    '-------------------- メソッド --------------------

    ''' <summary></summary>
    ''' <remarks></remarks>
    Overloads Sub Clear() Implements ICleard.Clear
        '行のクリア。
        Rows.Clear()
        '共通処理。
        Cleared()
    End Sub
    ''' <summary></summary>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub Cleared()

    End Sub

#End Region

End Class

End Namespace
