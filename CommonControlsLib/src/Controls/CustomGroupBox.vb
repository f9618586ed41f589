Namespace Controls
''' <summary></summary>
''' <remarks></remarks>
<Global.System.Drawing.ToolboxBitmap(GetType(CustomGroupBox), "CustomGroupBox.bmp")> _
Public Class CustomGroupBox
    Inherits GroupBox
    Implements ICleard

#Region "初期化処理"

    ''' <summary></summary>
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

    '-------------------- メソッド --------------------

    ''' <summary></summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable Function GetControls(Of T)() As List(Of T)
        '先に一時的にタブインデックス順にソートさせてIDをキーにする。
        Dim sl As New SortedList()
        ' Only direct children are searched. A nested container is reached only if it matches T
        ' itself. The key holds TabIndex in its upper 32 bits and the count so far in its lower
        ' ones, so children with the same TabIndex stay apart, in the order of Controls.
        For Each ctrl As Control In Controls
            If TypeOf (ctrl) Is T Then
                sl.Add(CLng(ctrl.TabIndex) << 32 Or sl.Count, ctrl)
            End If
        Next
        'ソートされたコントロールのリストの生成。
        Dim controlList As New List(Of T)()
        Dim addControl As T
        ' Values come back in ascending TabIndex order; for example, TabIndex 2, 0, 1 gives 0, 1,
        ' 2.
        For Each ctrl As Object In sl.GetValueList()
            addControl = CType(ctrl, T)
            controlList.Add(addControl)
        Next
        Return controlList
    End Function
    ''' <summary></summary>
    ''' <remarks></remarks>
    Overloads Sub Clear() Implements ICleard.Clear
        'すべてをクリア。
        Dim cleard As ICleard
        ' Children that do not implement ICleard are left untouched. A nested CustomGroupBox
        ' clears its own children.
        For Each cleard In GetControls(Of ICleard)()
            cleard.Clear()
        Next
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
