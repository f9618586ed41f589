''' <summary>テーブルレコードの代わり(テストデータのみ)。列は public フィールド。</summary>
Public Class 社員Record
    Inherits CommonClassLib.Types.Db.DataSet
    ''' <summary>
    ''' Public fields rather than properties; the combo reads them by the names given in IdField and
    ''' NameField, as the first test shows.
    ''' </summary>
    Public 社員ID As Integer
    Public 氏名 As String
    Public Sub New(ByVal aId As Integer, ByVal aName As String)
        社員ID = aId
        氏名 = aName
    End Sub
End Class

Public Class CustomComboBoxTests
    Inherits FormTest

    ''' <summary>
    ''' Builds the two-item list most tests share, with ids "1" and "A2". With the default empty
    ''' entry it holds three items, and the empty one is last, at index 2.
    ''' </summary>
    Private Function NewCombo(Optional ByVal aAddEmptyItem As Boolean = True) As CustomComboBox
        Dim cmb = Add(New CustomComboBox())
        cmb.Create(New CustomComboBoxItemType() {New CustomComboBoxItemType("1", "営業"), New CustomComboBoxItemType("A2", "製造")}, aAddEmptyItem)
        Return cmb
    End Function

    <Fact>
    Public Sub Create_FromTableRecords_ReadsIdFieldAndNameField_AndSelectsEmptyEntry()
        Dim cmb = Add(New CustomComboBox() With {.IdField = "社員ID", .NameField = "氏名"})
        ' Two records plus the empty entry give three items, and the Integer id 9 comes back as
        ' the string "9".
        cmb.Create(New 社員Record() {New 社員Record(7, "山田"), New 社員Record(9, "佐藤")})

        Assert.Equal(3, cmb.Items.Count)
        Dim second = DirectCast(cmb.Items(1), CustomComboBoxItemType)
        Assert.Equal("9", second.Id)
        Assert.Equal("佐藤", second.Name)
        ' After Create the empty entry is selected, so the selected Id is Nothing.
        Assert.Null(cmb.SelectedItem.Id)
        Assert.False(cmb.IsSelected())
    End Sub

    <Theory>
    <InlineData(True, 3, 2, Nothing)>
    <InlineData(False, 2, 0, "1")>
    Public Sub Create_FromItems_EmptyEntryIsAddedLastAndSelected_ElseFirstItem(ByVal aAddEmpty As Boolean, ByVal aCount As Integer, ByVal aIndex As Integer, ByVal aId As String)
        ' True gives three items with the empty entry selected at index 2. False gives two items
        ' with the first one, id "1", selected.
        Dim cmb = NewCombo(aAddEmpty)

        Assert.Equal(aCount, cmb.Items.Count)
        Assert.Equal(aIndex, cmb.SelectedIndex)
        Assert.Equal(aId, cmb.SelectedItem.Id)
        Assert.Equal(aId IsNot Nothing, cmb.IsSelected())
    End Sub

    <Fact>
    Public Sub Create_FromDataRows_ReadsColumns_AndEmptyRowsWithoutEmptyEntrySelectNothing()
        Dim table As New DataTable()
        table.Columns.Add("コード", GetType(Integer))
        table.Columns.Add("名称", GetType(String))
        table.Rows.Add(3, "支払")
        Dim cmb = Add(New CustomComboBox() With {.IdField = "コード", .NameField = "名称"})

        ' Rows are read through the same IdField and NameField, here used as column names. With no
        ' empty entry, the single row is selected.
        cmb.Create(table.Rows, False)
        Assert.Equal("3", cmb.SelectedItem.Id)
        Assert.Equal("支払", cmb.SelectedItem.Name)

        table.Rows.Clear()
        ' Rebuilt from no rows and with no empty entry, the list is empty and nothing counts as
        ' selected.
        cmb.Create(table.Rows, False)
        Assert.Equal(0, cmb.Items.Count)
        Assert.False(cmb.IsSelected())
    End Sub

    <Theory>
    <InlineData("A2", "A2")>
    <InlineData(Nothing, Nothing)>
    <InlineData("a2", "1")>
    <InlineData("9", "1")>
    Public Sub ItemSelect_SelectsMatchingId_NothingSelectsEmptyEntry_UnknownKeepsSelection(ByVal aTarget As String, ByVal aSelectedId As String)
        Dim cmb = NewCombo()
        ' Starting from "1" lets a target that matches nothing show up as an unchanged selection.
        ' "a2" differs only in case, and "9" is not in the list.
        cmb.ItemSelect("1")

        cmb.ItemSelect(aTarget)

        Assert.Equal(aSelectedId, cmb.SelectedItem.Id)
    End Sub

    <Fact>
    Public Sub ItemSelect_WithNoArgument_SelectsEmptyEntry()
        ' RegisterForm が引数なしで呼ぶ形。
        Dim cmb = NewCombo()
        cmb.ItemSelect("A2")

        ' With no argument it behaves like Nothing and goes to the empty entry.
        cmb.ItemSelect()

        Assert.False(cmb.IsSelected())
        Assert.Equal(2, cmb.SelectedIndex)
    End Sub

    <Theory>
    <InlineData(True, "A2", True)>
    <InlineData(True, "a2", False)>
    <InlineData(True, Nothing, True)>
    <InlineData(False, Nothing, False)>
    Public Sub ItemExist_MatchesIdOrdinally_AndNothingOnlyWithEmptyEntry(ByVal aAddEmpty As Boolean, ByVal aTarget As String, ByVal aExpected As Boolean)
        Dim cmb = NewCombo(aAddEmpty)
        ' ItemExist only looks and leaves the selection alone. Nothing matches only the empty
        ' entry.
        Dim before = cmb.SelectedIndex

        Assert.Equal(aExpected, cmb.ItemExist(aTarget))
        Assert.Equal(before, cmb.SelectedIndex)
    End Sub

    <Fact>
    Public Sub Clear_RemovesAllItems()
        Dim cmb = NewCombo(False)

        DirectCast(cmb, ICleard).Clear()

        Assert.Equal(0, cmb.Items.Count)
        Assert.False(cmb.IsSelected())
    End Sub

End Class
