''' <summary>
''' Tests CustomTextBoxForNumberOnly together with OriginalMath.FractionProcessing and Formater.
''' Typing goes through FormTest.Enter, so on leaving the text is parsed into Value. It is then
''' shown with FloatOffset decimals, cut or rounded by FractionProcessingKind, and given commas when
''' CommaValueSupport is on; entering again takes the commas off. IntegerOffset limits only the
''' integer digits shown, never Value. The helper tests pin the arithmetic on its own: Drop cuts
''' toward zero, Round moves halves away from zero, and GetString pads decimals after that step.
''' </summary>
Public Class NumberOnlyTests
    Inherits FormTest

    <Fact>
    Public Sub Leaving_ParsesTextIntoValue_AndShowsItWithCommas_RemovedAgainOnEntering()
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = 1, .CommaValueSupport = True})

        Enter(num, "1234567.5")
        ' On leaving, 1234567.5 becomes Value and is shown as "1,234,567.5".
        Assert.Equal(1234567.5, num.Value)
        Assert.Equal("1,234,567.5", num.Text)

        ' Focus alone strips the commas for editing, and leaving puts them back.
        num.Focus()
        Assert.Equal("1234567.5", num.Text)
        Outside.Focus()
        Assert.Equal("1,234,567.5", num.Text)
    End Sub

    <Theory>
    <InlineData("12.345", 2, Kind.Drop, "12.34")>
    <InlineData("12.345", 2, Kind.Round, "12.35")>
    <InlineData("3.1", 2, Kind.Drop, "3.10")>
    <InlineData("12.9", 0, Kind.Drop, "12")>
    <InlineData("１２３", 0, Kind.Drop, "123")>
    <InlineData("abc", 0, Kind.Drop, "")>
    <InlineData("1e3", 0, Kind.Drop, "")>
    Public Sub Leaving_KeepsFloatOffsetDecimals_DroppedOrRounded_AndNonNumbersClearValue(ByVal aText As String, ByVal aFloatOffset As Short, ByVal aKind As Kind, ByVal aExpected As String)
        ' 12.345 with two decimals gives 12.34 by Drop and 12.35 by Round, and 3.1 is padded to
        ' 3.10. Full-width "１２３" reads as 123, while "abc" and the exponent form "1e3" both empty
        ' the text.
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = aFloatOffset, .FractionProcessingKind = aKind})

        Enter(num, aText)

        Assert.Equal(aExpected, num.Text)
        ' An empty expected text means Value is Nothing; otherwise Value equals the shown text
        ' read as a number.
        Assert.Equal(If(aExpected = "", Nothing, CType(Double.Parse(aExpected), Double?)), num.Value)
    End Sub

    <Theory>
    <InlineData(True, -12.5, "-12.5")>
    <InlineData(False, 12.5, "12.5")>
    Public Sub Leaving_KeepsMinusOnlyWithMinusValueSupport(ByVal aMinus As Boolean, ByVal aValue As Double, ByVal aText As String)
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = 1, .MinusValueSupport = aMinus})

        ' Without MinusValueSupport the sign is dropped, so "-12.5" leaves Value 12.5 and text
        ' "12.5".
        Enter(num, "-12.5")

        Assert.Equal(aValue, num.Value)
        Assert.Equal(aText, num.Text)
    End Sub

    <Theory>
    <InlineData(12345.6, "345.6")>
    <InlineData(999.0, "999.0")>
    <InlineData(-12345.6, "-345.6")>
    <InlineData(1234567.0, "567.0")>
    Public Sub SetValue_ShowsOnlyTheLowestIntegerOffsetDigits_AndKeepsTheWholeValue(ByVal aValue As Double, ByVal aText As String)
        ' With IntegerOffset 3 only the lowest three integer digits show: 12345.6 shows "345.6"
        ' and 1234567.0 shows "567.0", with no comma at three digits. The sign stays in front, and
        ' Value keeps the whole number.
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = 1, .IntegerOffset = 3, .MinusValueSupport = True, .CommaValueSupport = True})

        num.Value = aValue

        Assert.Equal(aText, num.Text)
        Assert.Equal(aValue, num.Value)
    End Sub

    <Fact>
    Public Sub Leaving_WithIntegerOffset_CutsOnlyTheDisplay_AndKeepsTheWholeValue()
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = 1, .IntegerOffset = 3})

        Enter(num, "12345.6")

        ' Typing gives the same cut as setting Value: the display loses "12", but Value does not.
        Assert.Equal("345.6", num.Text)
        Assert.Equal(12345.6, num.Value)
    End Sub

    <Fact>
    Public Sub SetValue_WithoutMinusValueSupport_CutsTheDigitsOfTheAbsoluteValue()
        Dim num = Add(New CustomTextBoxForNumberOnly() With {.FloatOffset = 1, .IntegerOffset = 3})

        ' Without MinusValueSupport a negative Value is kept as its absolute value, 12345.6, and
        ' shown cut to "345.6".
        num.Value = -12345.6

        Assert.Equal("345.6", num.Text)
        Assert.Equal(12345.6, num.Value)
    End Sub

    <Theory>
    <InlineData(2.345, 2, Kind.Drop, 2.34)>
    <InlineData(2.345, 2, Kind.Round, 2.35)>
    <InlineData(-2.345, 2, Kind.Drop, -2.34)>
    <InlineData(-2.345, 2, Kind.Round, -2.35)>
    <InlineData(2.5, 0, Kind.Round, 3.0)>
    Public Sub FractionProcessing_DropCutsTowardZero_RoundMovesHalvesAwayFromZero(ByVal aValue As Double, ByVal aFloatOffset As Short, ByVal aKind As Kind, ByVal aExpected As Double)
        ' The Double data goes in as Decimal, where 2.345 is exact, so the check is free of binary
        ' rounding. For -2.345, Drop gives -2.34 and Round gives -2.35.
        Assert.Equal(aExpected, OriginalMath.FractionProcessing(CDec(aValue), aFloatOffset, aKind))
    End Sub

    <Fact>
    Public Sub FractionProcessing_NegativeFloatOffset_Throws()
        ' A negative FloatOffset is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() OriginalMath.FractionProcessing(1D, -1, Kind.Drop))
    End Sub

    <Theory>
    <InlineData(3.1, 2, Kind.Drop, "3.10")>
    <InlineData(2.999, 0, Kind.Drop, "2")>
    <InlineData(2.5, 0, Kind.Round, "3")>
    Public Sub GetString_PadsToFloatOffsetAfterFractionProcessing(ByVal aValue As Double, ByVal aFloatOffset As Short, ByVal aKind As Kind, ByVal aExpected As String)
        ' GetString applies FractionProcessing first and then pads: 3.1 becomes "3.10", 2.999 is
        ' dropped to "2", and 2.5 is rounded to "3".
        Assert.Equal(aExpected, Formater.GetString(aValue, aFloatOffset, aKind))
    End Sub

    <Fact>
    Public Sub GetString_OfDataRow_GivesNullValueForDbNull_TextOtherwise_AndThrowsForUnknownColumn()
        Dim table As New DataTable()
        table.Columns.Add("数量", GetType(Integer))
        Dim row = table.Rows.Add(12)
        Dim nullRow = table.Rows.Add(DBNull.Value)

        ' The DataRow overload gives the column as text. DBNull gives Nothing unless a third
        ' argument such as "-" is passed, and a column the table lacks raises ArgumentException.
        Assert.Equal("12", Formater.GetString(row, "数量"))
        Assert.Null(Formater.GetString(nullRow, "数量"))
        Assert.Equal("-", Formater.GetString(nullRow, "数量", "-"))
        Assert.Throws(Of ArgumentException)(Function() Formater.GetString(row, "単価"))
    End Sub

    <Theory>
    <InlineData("1234567.89", "1,234,567.89")>
    <InlineData("-1234", "-1,234")>
    <InlineData("123", "123")>
    <InlineData("1,234", "1,234")>
    <InlineData("-1,234,567.5", "-1,234,567.5")>
    Public Sub SetComma_GroupsIntegerDigitsByThree_KeepingCommasAlreadyThere(ByVal aText As String, ByVal aExpected As String)
        ' Only the integer part is grouped, and the sign and decimals are kept. "1,234" comes back
        ' as it is, with no doubled commas.
        Assert.Equal(aExpected, Formater.SetComma(aText))
    End Sub

End Class
