''' <summary>
''' Tests the remaining controls. These cover CustomDateTimePicker's nullable Value and its
''' NullValueSupport switch, CustomGroupBox's typed child lookup and its recursive Clear, and
''' CustomLabel's emphasis colour. They also cover the Clear that the label, picture box, masked
''' text box and grid give through ICleard. The group box tests fix an order callers rely on:
''' children come back sorted by TabIndex, with ties kept in the order they were added. Dates are
''' compared by day only, because a picker without a null value falls back to today's date.
''' </summary>
Public Class OtherControlsTests
    Inherits FormTest

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub DateTimePicker_ValueNothing_IsBlankOnlyWithNullValueSupport(ByVal aNullValueSupport As Boolean)
        Dim dtp = Add(New CustomDateTimePicker() With {.NullValueSupport = aNullValueSupport})
        dtp.Value = New Date(2024, 3, 15)
        Assert.Equal(New Date(2024, 3, 15), dtp.Value.Value)

        dtp.Value = Nothing

        Assert.Equal(aNullValueSupport, dtp.IsNothingValue())
        ' With NullValueSupport, Nothing stays Nothing and IsNothingValue is true. Without it the
        ' picker falls back to today, compared by date only since the time of day may differ.
        Assert.Equal(If(aNullValueSupport, Nothing, CType(Date.Today, Date?)), If(dtp.Value.HasValue, dtp.Value.Value.Date, CType(Nothing, Date?)))
    End Sub

    <Fact>
    Public Sub DateTimePicker_TurningNullValueSupportOff_ShowsTheDateAgain_AndClearSetsToday()
        Dim dtp = Add(New CustomDateTimePicker() With {.NullValueSupport = True})
        dtp.Value = Nothing
        ' A null value shows the date pattern with blanks in place of the digits.
        Assert.Equal("    /  /  ", dtp.Text)

        dtp.NullValueSupport = False
        ' Switching NullValueSupport off brings back a date display, today's, in yyyy/MM/dd.
        Assert.Equal(Date.Today.ToString("yyyy/MM/dd"), dtp.Text)

        dtp.Value = New Date(2000, 1, 1)
        ' Clear replaces the date that was set with today.
        dtp.Clear()
        Assert.Equal(Date.Today, dtp.Value.Value.Date)
    End Sub

    <Fact>
    Public Sub GroupBox_GetControls_ReturnsChildrenOfTheTypeInTabIndexOrder()
        Dim grp = Add(New CustomGroupBox())
        grp.Controls.Add(New CustomTextBox() With {.Name = "c", .TabIndex = 2})
        grp.Controls.Add(New CustomLabel() With {.Name = "x", .TabIndex = 3})
        grp.Controls.Add(New CustomTextBox() With {.Name = "a", .TabIndex = 0})
        grp.Controls.Add(New CustomTextBox() With {.Name = "b", .TabIndex = 1})

        ' The label is left out by type, and the text boxes, added in the order c, a, b, come back
        ' by TabIndex 0, 1, 2.
        Dim names = grp.GetControls(Of CustomTextBox)().ConvertAll(Function(c) c.Name)

        Assert.Equal(New String() {"a", "b", "c"}, names)
    End Sub

    <Fact>
    Public Sub GroupBox_Clear_ClearsEveryICleardChild_AndNestedGroups()
        Dim grp = Add(New CustomGroupBox())
        Dim txt As New CustomTextBox() With {.Text = "x", .TabIndex = 0}
        Dim num As New CustomTextBoxForNumberOnly() With {.Value = 5, .TabIndex = 1}
        Dim plain As New TextBox() With {.Text = "keep", .TabIndex = 2}
        Dim inner As New CustomGroupBox() With {.TabIndex = 3}
        Dim lbl As New CustomLabel() With {.Text = "L", .TabIndex = 0}
        inner.Controls.Add(lbl)
        ' Clear empties txt, resets num to a Nothing Value with empty text, and reaches lbl
        ' through the nested group box. plain is a standard TextBox and keeps "keep". lbl keeps
        ' the default ClearTextWithCleared and is expected to empty.
        grp.Controls.AddRange(New Control() {txt, num, plain, inner})

        grp.Clear()

        Assert.Equal("", txt.Text)
        Assert.Null(num.Value)
        Assert.Equal("", num.Text)
        Assert.Equal("keep", plain.Text)
        Assert.Equal("", lbl.Text)
    End Sub

    <Fact>
    Public Sub GroupBox_Clear_ClearsChildrenWithTheSameTabIndex_InTheirOrder()
        Dim grp = Add(New CustomGroupBox())
        grp.Controls.Add(New CustomTextBox() With {.Name = "a", .Text = "x", .TabIndex = 0})
        grp.Controls.Add(New CustomTextBox() With {.Name = "b", .Text = "y", .TabIndex = 0})

        ' An equal TabIndex keeps the order of adding, and Clear still reaches both.
        Assert.Equal(New String() {"a", "b"}, grp.GetControls(Of CustomTextBox)().ConvertAll(Function(c) c.Name))
        grp.Clear()

        Assert.Equal("", grp.Controls(0).Text & grp.Controls(1).Text)
    End Sub

    <Fact>
    Public Sub Label_Emphasis_SwitchesForeColorBetweenEmphasisAndNormal()
        Dim lbl = Add(New CustomLabel() With {.EmphasisForeColor = Color.Red, .NormalForeColor = Color.Navy})

        ' Emphasis takes ForeColor from EmphasisForeColor when true and from NormalForeColor when
        ' false.
        lbl.Emphasis = True
        Assert.Equal(Color.Red, lbl.ForeColor)
        lbl.Emphasis = False
        Assert.Equal(Color.Navy, lbl.ForeColor)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub LabelAndPictureBox_Clear_EmptyOnlyWhenTheirClearFlagIsOn(ByVal aClear As Boolean)
        Dim lbl = Add(New CustomLabel() With {.Text = "L", .ClearTextWithCleared = aClear})
        Dim pic = Add(New CustomPictureBox() With {.Image = New Bitmap(2, 2), .ClearImageWithCleared = aClear})

        ' ClearTextWithCleared and ClearImageWithCleared decide whether Clear empties them; when
        ' the flag is off, the old content stays.
        lbl.Clear()
        pic.Clear()

        Assert.Equal(If(aClear, "", "L"), lbl.Text)
        Assert.Equal(aClear, pic.Image Is Nothing)
    End Sub

    <Fact>
    Public Sub MaskedTextBoxAndGrid_Clear_EmptyTextAndRows_KeepingColumns()
        Dim msk = Add(New CustomMaskedTextBox() With {.Text = "12:30"})
        ' AllowUserToAddRows is off, so no new-row line exists that would still count in Rows
        ' after Clear.
        Dim grid = Add(New CustomDataGridView() With {.AllowUserToAddRows = False})
        grid.Columns.Add("品名", "品名")
        grid.Rows.Add("ボルト")
        grid.Rows.Add("ナット")

        DirectCast(msk, ICleard).Clear()
        DirectCast(grid, ICleard).Clear()

        Assert.Equal("", msk.Text)
        Assert.Equal(0, grid.Rows.Count)
        Assert.Equal(1, grid.Columns.Count)
    End Sub

    <Fact>
    Public Sub DateTimePicker_ShowsTheDatePatternFromTheStart()
        Dim dtp = Add(New CustomDateTimePicker())
        dtp.Value = New Date(2024, 3, 15)
        ' A fresh picker already shows yyyy/MM/dd under the ja-JP culture that FormTest sets.
        Assert.Equal("2024/03/15", dtp.Text)
    End Sub

    <Theory>
    <InlineData("09:30", True)>
    <InlineData("25:70", False)>
    Public Sub MaskedTextBox_ValidateText_ConvertsThroughValidatingType(ByVal aText As String, ByVal aValid As Boolean)
        Dim msk = Add(New CustomMaskedTextBox() With {.Mask = "90:00", .ValidatingType = GetType(Date)})
        msk.Text = aText
        ' ValidateText returns the text converted to ValidatingType, or Nothing when conversion
        ' fails, as it does for "25:70".
        Assert.Equal(aValid, msk.ValidateText() IsNot Nothing)
    End Sub

End Class
