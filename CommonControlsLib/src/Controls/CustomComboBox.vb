' Fills a ComboBox with CustomComboBoxItemType entries and finds them by Id. Each Create overload
' first clears the list. It then turns its input into items: ready-made items, objects read by
' reflection, or DataRows read through Formater. Finally it either appends and selects a blank
' entry whose Id is Nothing, or selects the first entry. IsSelected, ItemSelect and ItemExist all
' treat that Nothing Id as the blank marker, so callers can tell "no choice" from a real one.
' Clear empties the list and then calls the overridable Cleared hook; a CustomGroupBox calls it
' through ICleard with its other direct children, in tab order.
Namespace Controls
''' <summary>
''' カスタムコンボボックスコントロール。
''' </summary>
''' <remarks></remarks>
<Global.System.Drawing.ToolboxBitmap(GetType(CustomComboBox), "CustomComboBox.bmp")> _
Public Class CustomComboBox
    Inherits ComboBox
    Implements ICleard

#Region "メンバー"

    '-------------------- フィールド --------------------

    ''' <remarks></remarks>
    Protected _IdField As String
    ''' <remarks></remarks>
    Protected _NameField As String
    ''' <remarks></remarks>
    Protected _Role As String = Nothing
    ''' <summary></summary>
    Protected _CheckOfNotSelect As Boolean = False

#End Region

#Region "初期化処理"

    ''' <summary>
    ''' コンストラクタ。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        '表示メンバ、アイテムの値の定義。
        DisplayMember = "Name"
        ' Both member names match the Name and Id properties of CustomComboBoxItemType, so each
        ' entry is shown by its Name.
        ValueMember = "Id"
    End Sub

#End Region

#Region "表現メソッド"

    '-------------------- プロパティ --------------------

    ''' <summary></summary>
    <System.ComponentModel.Description("CreateメソッドによりアイテムのIdに設定されるDataRow.Itemの列の名前")> _
    <System.ComponentModel.Category("オリジナル - データ")> _
    Overridable Property IdField As String
        Get
            ' The DataSet and DataRow overloads of Create read the field or column with this name
            ' as each item's Id. It is Nothing until set, so it must be set before those overloads
            ' run.
            Return _IdField
        End Get
        Set(ByVal aValue As String)
            _IdField = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Description("CreateメソッドによりアイテムのNameに設定されるDataRow.Itemの列の名前")> _
    <System.ComponentModel.Category("オリジナル - データ")> _
    Overridable Property NameField As String
        Get
            ' Plays the same part as IdField, but for the Name shown in the list.
            Return _NameField
        End Get
        Set(ByVal aValue As String)
            _NameField = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Description("コンポーネントに持たせる役割を表す文字列です。")> _
    <System.ComponentModel.Category("オリジナル - 他")> _
    Overridable Property Role As String
        Get
            Return _Role
        End Get
        Set(ByVal aValue As String)
            _Role = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Description("未選択チェックの対象とするかどうかです。")> _
    <System.ComponentModel.Category("オリジナル - 選択チェック")> _
    Overridable Property CheckOfNotSelect As Boolean
        Get
            Return _CheckOfNotSelect
        End Get
        Set(ByVal aValue As Boolean)
            _CheckOfNotSelect = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Shadows Property SelectedItem() As CustomComboBoxItemType
        Get
            ' DirectCast throws InvalidCastException if the selected entry is of any other type,
            ' so Items must only hold CustomComboBoxItemType, which ItemSelect and ItemExist also
            ' assume. With nothing selected the getter returns Nothing.
            Return DirectCast(MyBase.SelectedItem, CustomComboBoxItemType)
        End Get
        Set(ByVal aValue As CustomComboBoxItemType)
            MyBase.SelectedItem = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Shadows Property DisplayMember As String
        Get
            ' Browsable(False) keeps this and ValueMember out of the property grid. The accessors
            ' pass straight through to the base, and the constructor sets both.
            Return MyBase.DisplayMember
        End Get
        Set(ByVal aValue As String)
            MyBase.DisplayMember = aValue
        End Set
    End Property

    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Shadows Property ValueMember As String
        Get
            Return MyBase.ValueMember
        End Get
        Set(ByVal aValue As String)
            MyBase.ValueMember = aValue
        End Set
    End Property

    '-------------------- イベント --------------------

    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    '-------------------- メソッド --------------------

    ''' <summary></summary>
    ''' <remarks></remarks>
    Overloads Sub Clear() Implements ICleard.Clear
        'アイテムのクリア。
        Items.Clear()
        '共通処理。
        Cleared()
    End Sub
    ''' <summary></summary>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub Cleared()

    End Sub

    ''' <summary></summary>
    ''' <param name="aSetDatas"></param>
    ''' <remarks></remarks>
    Overridable Overloads Sub Create(ByVal aSetDatas As CustomComboBoxItemType(), Optional ByVal aAddEmptyItem As Boolean = True)
        'アイテムのクリア。
        Items.Clear()

        'コレクションよりアイテムへ設定。
        If Not aSetDatas Is Nothing Then
            Dim setData As CustomComboBoxItemType
            ' Each element is added as the same instance the caller passed, so later edits to its
            ' Id or Name change the entry in the list.
            For Each item As CustomComboBoxItemType In aSetDatas
                'アイテム作成。
                setData = item
                'アイテムのコレクションへ追加。
                Items.Add(setData)
            Next
        End If

        '空アイテムの追加と選択。
        If aAddEmptyItem Then
            ' The blank entry goes after the data, so it is the last item. Its Id of Nothing is
            ' what IsSelected, ItemSelect and ItemExist look for.
            Dim emptyItem As New CustomComboBoxItemType(Nothing, String.Empty)
            Items.Add(emptyItem)
            SelectedItem = emptyItem
        ElseIf Items.Count > 0 Then
            ' Without a blank entry the first item is selected; for example, items A, B, C select
            ' A. An empty input selects nothing here.
            SelectedIndex = 0
        End If
    End Sub
    ''' <summary></summary>
    ''' <param name="aSetDatas"></param>
    ''' <remarks></remarks>
    Overridable Overloads Sub Create(ByVal aSetDatas As CommonClassLib.Types.Db.DataSet(), Optional ByVal aAddEmptyItem As Boolean = True)
        'アイテムのクリア。
        Items.Clear()

        'コレクションよりアイテムへ設定。
        If Not aSetDatas Is Nothing Then
            Dim id As String
            Dim itemName As String
            Dim setData As CustomComboBoxItemType
            ' Elements are taken as Object and read by reflection, so any element type with public
            ' fields named by IdField and NameField works. GetField returns Nothing for a name it
            ' cannot find, and the GetValue call then throws NullReferenceException.
            For Each dataItem As Object In aSetDatas
                'アイテムのデータ設定。
                id = dataItem.GetType.GetField(_IdField).GetValue(dataItem)
                itemName = dataItem.GetType.GetField(_NameField).GetValue(dataItem)
                'アイテム作成。
                setData = New CustomComboBoxItemType(id, itemName)
                'アイテムのコレクションへ追加。
                Items.Add(setData)
            Next
        End If

        '空アイテムの追加と選択。
        If aAddEmptyItem Then
            Dim emptyItem As New CustomComboBoxItemType(Nothing, String.Empty)
            Items.Add(emptyItem)
            SelectedItem = emptyItem
        ElseIf Items.Count > 0 Then
            SelectedIndex = 0
        End If
    End Sub
    ''' <summary></summary>
    ''' <param name="aSetDatas"></param>
    ''' <remarks></remarks>
    Overridable Overloads Sub Create(ByVal aSetDatas As DataRowCollection, Optional ByVal aAddEmptyItem As Boolean = True)
        'アイテムのクリア。
        Items.Clear()

        'コレクションよりアイテムへ設定。
        If Not aSetDatas Is Nothing AndAlso aSetDatas.Count Then
            ' A Count of zero converts to False in the condition above, so an empty collection
            ' skips the loop just as Nothing does.
            Dim id As String
            Dim itemName As String
            Dim setData As CustomComboBoxItemType
            ' Each row becomes a new item holding copies of its strings, so edits to the rows
            ' after Create do not reach the list.
            For Each row As DataRow In aSetDatas
                'アイテムのデータ設定。
                id = Formater.GetString(row, _IdField)
                itemName = Formater.GetString(row, _NameField, String.Empty)
                'アイテム作成。
                setData = New CustomComboBoxItemType(id, itemName)
                'アイテムのコレクションへ追加。
                Items.Add(setData)
            Next
        End If

        '空アイテムの追加と選択。
        If aAddEmptyItem Then
            Dim emptyItem As New CustomComboBoxItemType(Nothing, String.Empty)
            Items.Add(emptyItem)
            SelectedItem = emptyItem
        ElseIf Items.Count > 0 Then
            SelectedIndex = 0
        End If
    End Sub
    ''' <summary></summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable Function IsSelected() As Boolean
        ' Only an Id of Nothing counts as no choice. The blank entry from Create gives False,
        ' while an entry whose Id is String.Empty gives True.
        Return If(Items.Count > 0 AndAlso Not SelectedItem Is Nothing AndAlso Not SelectedItem.Id Is Nothing, True, False)
    End Function
    ''' <summary></summary>
    ''' <param name="aTargetId">対象の要素のidの値</param>
    ''' <remarks></remarks>
    Overridable Sub ItemSelect(Optional ByVal aTargetId As String = Nothing)
        ' Walks Items in order and selects the first entry whose Id matches; a target of Nothing
        ' matches only an Id of Nothing. Example with entries "1", "2" and the blank one:
        ' ItemSelect("2") selects "2", and ItemSelect() selects the blank entry. ItemSelect("9")
        ' finds nothing and leaves the selection as it was.
        Dim item As Object, ci As CustomComboBoxItemType
        For Each item In Items
            ci = DirectCast(item, CustomComboBoxItemType)
            If ci.Id Is Nothing Then
                If aTargetId Is Nothing Then
                    SelectedItem = ci
                    Exit For
                End If
            Else
                ' String.Equals is ordinal and case-sensitive, so "a" does not match "A". A
                ' Nothing target never matches a non-Nothing Id here.
                If ci.Id.Equals(aTargetId) Then
                    SelectedItem = ci
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary></summary>
    ''' <param name="aTargetId">対象の要素のidの値</param>
    ''' <remarks></remarks>
    Overridable Function ItemExist(ByVal aTargetId As String) As Boolean
        ' Uses the same matching as ItemSelect, so True means ItemSelect with the same Id will
        ' find an entry to select.
        Dim item As Object, ci As CustomComboBoxItemType
        For Each item In Items
            ci = DirectCast(item, CustomComboBoxItemType)
            If ci.Id Is Nothing Then
                If aTargetId Is Nothing Then
                    Return True
                End If
            Else
                If ci.Id.Equals(aTargetId) Then
                    Return True
                End If
            End If
        Next

        ' Also reached for an empty list.
        Return False
    End Function

#End Region

End Class

End Namespace
