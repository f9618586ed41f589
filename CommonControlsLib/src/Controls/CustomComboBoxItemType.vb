' Holds one combo box entry as an Id and a display Name. CustomComboBox shows the Name through its
' DisplayMember and matches selections against the Id. An Id of Nothing marks the blank entry.
Namespace Controls
''' <summary></summary>
''' <remarks></remarks>
Public Class CustomComboBoxItemType

#Region "メンバー"

    '-------------------- フィールド --------------------

    Protected _Id As String = String.Empty
    Protected _Name As String = String.Empty

#End Region

#Region "初期化処理"

    '-------------------- コンストラクタ --------------------

    ''' <summary></summary>
    ''' <param name="aId"></param>
    ''' <param name="aName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aId As String, ByVal aName As String)
        ' The arguments replace the String.Empty defaults, so Id may be Nothing; CustomComboBox
        ' uses that as its blank-entry marker.
        _Id = aId
        _Name = aName
    End Sub

#End Region

#Region "表現メソッド"

    '-------------------- プロパティ --------------------

    Overridable Property Id As String
        Get
            Return _Id
        End Get
        Set(ByVal aValue As String)
            _Id = aValue
        End Set
    End Property
    Overridable Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal aValue As String)
            _Name = aValue
        End Set
    End Property

    Public _Code As String = String.Empty

#End Region

End Class

End Namespace
