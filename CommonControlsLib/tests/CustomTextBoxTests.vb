''' <summary>
''' Tests CustomTextBox's processing on leaving and its empty check, typing through FormTest.Enter
''' so that Validating and LostFocus run first. In Byte mode MaxLength counts Shift-JIS bytes:
''' "ABあいう" is 1+1+2+2+2 = 8 bytes, so six bytes keep "ABあい". Length mode keeps all five characters,
''' and an all-blank text comes back whole. The trim cases show that full-width and half-width
''' blanks both go. IsEmptyValue treats blanks as empty only when trimming is on.
''' </summary>
Public Class CustomTextBoxTests
    Inherits FormTest

    <Theory>
    <InlineData(CustomTextBox.MaxLengthKinds.Byte, "ABあいう", "ABあい")>
    <InlineData(CustomTextBox.MaxLengthKinds.Byte, "ABCDEFGH", "ABCDEF")>
    <InlineData(CustomTextBox.MaxLengthKinds.Byte, "        ", "        ")>
    <InlineData(CustomTextBox.MaxLengthKinds.Length, "ABあいう", "ABあいう")>
    Public Sub Leaving_CutsTextToMaxLengthShiftJisBytes_InByteModeOnly(ByVal aKind As CustomTextBox.MaxLengthKinds, ByVal aText As String, ByVal aExpected As String)
        Dim txt = Add(New CustomTextBox() With {.MaxLength = 6, .MaxLengthKind = aKind})

        Enter(txt, aText)

        Assert.Equal(aExpected, txt.Text)
    End Sub

    <Theory>
    <InlineData(CustomTextBox.TrimSupportKinds.TrimStart, "ab  ")>
    <InlineData(CustomTextBox.TrimSupportKinds.TrimEnd, "　 ab")>
    <InlineData(CustomTextBox.TrimSupportKinds.Trim, "ab")>
    <InlineData(CustomTextBox.TrimSupportKinds.None, "　 ab  ")>
    Public Sub Leaving_TrimsBlanksAsTrimSupportSays(ByVal aKind As CustomTextBox.TrimSupportKinds, ByVal aExpected As String)
        Dim txt = Add(New CustomTextBox() With {.TrimSupport = aKind})

        Enter(txt, "　 ab  ")

        Assert.Equal(aExpected, txt.Text)
    End Sub

    <Theory>
    <InlineData("", True, True)>
    <InlineData(" 　", True, True)>
    <InlineData(" 　", False, False)>
    <InlineData("a", True, False)>
    Public Sub IsEmptyValue_CountsBlanksAsEmptyUnlessTrimIsOff(ByVal aText As String, ByVal aTrim As Boolean, ByVal aExpected As Boolean)
        Dim txt = Add(New CustomTextBox() With {.Text = aText})

        Assert.Equal(aExpected, txt.IsEmptyValue(aTrim))
    End Sub

End Class
