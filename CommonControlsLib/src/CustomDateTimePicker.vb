' Gives the partial class CustomDateTimePicker two constructors. The container constructor runs
' the parameterless one, which calls InitializeComponent, and then adds the instance to the given
' container.
Imports CommonControlsLib.Controls

Partial Class CustomDateTimePicker

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'サポートされた形式を Windows.Forms のフォーム デザイナーに追加するには、
        'この呼び出しが必要です。
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'この呼び出しは、コンポーネント デザイナーで必要です。
        InitializeComponent()
    End Sub

End Class
