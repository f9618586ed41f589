Imports CommonControlsLib.Controls

''' <summary>
''' カスタムコンボボックスコントロール。
''' </summary>
''' <remarks></remarks>
Partial Class CustomComboBox

End Class
