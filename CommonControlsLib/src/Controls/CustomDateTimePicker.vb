' Adds an optional empty state to DateTimePicker. The control always holds a real date; "empty" is
' shown by swapping CustomFormat to a blank pattern of spaces and slashes. With NullValueSupport
' on, Value reports Nothing while that pattern is shown. Setting Value, NullValueSupport or
' OriginalFormatForDate, pressing keys and closing the drop-down all switch between the date
' pattern and the blank pattern. OriginalFormatForDate picks both patterns through
' GetFormatForDate and GetFormatForDateOfNull. WndProc paints the background in a colour that the
' focus handlers switch, and Clear resets the date for the ICleard clearing done by
' CustomGroupBox.
Namespace Controls
''' <summary></summary>
''' <remarks></remarks>
Public Class CustomDateTimePicker
    Inherits DateTimePicker
    Implements ICleard

#Region "メンバー"

    '-------------------- フィールド --------------------

    ''' <summary></summary>
    Protected _NullValueSupport As Boolean = False
    ''' <summary></summary>
    Protected _OriginalFormatForDate As OriginalFormatForDateValues = OriginalFormatForDateValues.YYYYMMDD
    ''' <summary></summary>
    Protected _Role As String = Nothing
    ''' <summary></summary>
    Protected _CheckOfNotInput As Boolean = False

#End Region

#Region "初期化処理"

    ''' <summary></summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        '表示フォーマットの初期化。
        ' Mono shows nothing for an empty CustomFormat, so the date pattern is set from the start.
        MyBase.CustomFormat = GetFormatForDate()
        ' CustomFormat only takes effect when Format is Custom. Every later switch in this class
        ' changes CustomFormat alone and relies on this setting.
        MyBase.Format = DateTimePickerFormat.Custom
    End Sub

#End Region

#Region "表現メソッド"

    '-------------------- プロパティ(その他) --------------------

    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Overridable Overloads Property Value As Nullable(Of Date)
        Get
            '空値サポートnothingの場合はnothingを返す。
            If _NullValueSupport AndAlso CustomFormat.Equals(GetFormatForDateOfNull()) Then
                ' The blank pattern is the only empty marker. The base value under it is still a
                ' date, usually the Now stored by the setter.
                Return Nothing
            End If
            Return MyBase.Value
        End Get
        Set(ByVal aValue As Nullable(Of Date))
            '空値サポートの場合はフォーマットを有効に。
            If _NullValueSupport Then
                If aValue.HasValue Then
                    CustomFormat = GetFormatForDate()
                Else
                    ' Example with YYYYMMDD: Value = Nothing sets the pattern to "    /  /  " and
                    ' the base value to the current time, and the getter then returns Nothing.
                    CustomFormat = GetFormatForDateOfNull()
                End If
            End If
            If aValue.HasValue Then
                MyBase.Value = aValue.Value
            Else
                ' DateTimePicker cannot hold no date, so Now is stored. With NullValueSupport off
                ' nothing marks it as empty, and reading Value back returns that date, not
                ' Nothing.
                MyBase.Value = Now
            End If
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Description("空値サポートの有無です。")> _
    <System.ComponentModel.Category("オリジナル - 動作")> _
    Overridable Property NullValueSupport As Boolean
        Get
            Return _NullValueSupport
        End Get
        Set(ByVal aValue As Boolean)
            ' Turning support off restores the date pattern. Otherwise the getter would stop
            ' treating the blank pattern as empty and would return the hidden date while nothing
            ' is shown.
            If _NullValueSupport AndAlso Not aValue Then
                CustomFormat = GetFormatForDate()
            End If
            _NullValueSupport = aValue
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Description("日付用フォーマットの定義です。")> _
    <System.ComponentModel.Category("オリジナル - 表示")> _
    Overridable Property OriginalFormatForDate As OriginalFormatForDateValues
        Get
            Return _OriginalFormatForDate
        End Get
        Set(ByVal aValue As OriginalFormatForDateValues)
            If _NullValueSupport Then
                ' The field changes before the Get calls because they read it, and the current
                ' empty or non-empty state is kept. Example: YYYYMMDD shown blank, then MMDD is
                ' set. "    /  /  " differs from "yyyy/MM/dd", so the else branch shows "  /  ".
                If CustomFormat.Equals(GetFormatForDate()) Then
                    _OriginalFormatForDate = aValue
                    CustomFormat = GetFormatForDate()
                Else
                    _OriginalFormatForDate = aValue
                    CustomFormat = GetFormatForDateOfNull()
                End If
            Else
                _OriginalFormatForDate = aValue
            End If
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Protected Overridable Shadows Property CustomFormat As String
        Get
            ' Being Protected and Shadows, the pattern cannot be set from outside through this
            ' type. The class's own switches go through this overridable property.
            Return MyBase.CustomFormat
        End Get
        Set(ByVal aValue As String)
            MyBase.CustomFormat = aValue
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Browsable(False)> _
    Protected Overridable Shadows Property Format As System.Windows.Forms.DateTimePickerFormat
        Get
            Return MyBase.Format
        End Get
        Set(ByVal aValue As System.Windows.Forms.DateTimePickerFormat)
            MyBase.Format = aValue
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Category("オリジナル - 他")> _
    <System.ComponentModel.Description("コンポーネントに持たせる役割を表す文字列です。")> _
    Overridable Property Role As String
        Get
            Return _Role
        End Get
        Set(ByVal aValue As String)
            _Role = aValue
        End Set
    End Property
    ''' <summary></summary>
    <System.ComponentModel.Description("未入力チェックの対象とするかどうかです。")> _
    <System.ComponentModel.Category("オリジナル - 入力チェック")> _
    Overridable Property CheckOfNotInput As Boolean
        Get
            Return _CheckOfNotInput
        End Get
        Set(ByVal aValue As Boolean)
            _CheckOfNotInput = aValue
        End Set
    End Property

    '-------------------- イベント --------------------

    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ' Calling the base raises LostFocus, and the CustomDateTimePicker_LostFocus handler below
        ' relies on that event to reset the background colour.
        MyBase.OnLostFocus(e)

    End Sub
    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCloseUp(ByVal e As System.EventArgs)
        MyBase.OnCloseUp(e)

        '空値サポートでフォーマットがnothingのときは戻す。
        If _NullValueSupport AndAlso CustomFormat.Equals(GetFormatForDateOfNull()) Then
            ' Once a date is picked from the calendar, the blank pattern is dropped so the picked
            ' date is shown and Value returns it.
            CustomFormat = GetFormatForDate()
        End If
    End Sub
    ''' <summary></summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)

        If _NullValueSupport Then
            Select Case e.KeyCode
                ' Only the main-row digit keys match. Numeric keypad digits are other Keys values
                ' and leave the blank pattern in place.
                Case Keys.D0 To Keys.D9
                    'フォーマットがnothingのときは有効に。
                    If CustomFormat.Equals(GetFormatForDateOfNull()) Then
                        '空値サポートフォーマットを戻す。
                        CustomFormat = GetFormatForDate()
                        '次の何かを押すとカレンダーが起動する問題対策。
                        System.Windows.Forms.SendKeys.Send("{Right}")
                    End If
                ' Delete blanks the display and makes Value return Nothing, but the stored date
                ' stays unchanged. It shows again when a digit is typed or the calendar closes.
                Case Keys.Delete
                    'フォーマットがnothingに。
                    CustomFormat = GetFormatForDateOfNull()
            End Select
        End If
    End Sub

    '-------------------- メソッド --------------------

    ''' <summary></summary>
    ''' <remarks></remarks>
    Public Overloads Sub Clear() Implements ICleard.Clear
        '現在日付に更新。
        MyBase.Value = Now
        '共通処理。
        Cleared()
    End Sub
    ''' <summary></summary>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub Cleared()

    End Sub
    ''' <summary></summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable Function IsNothingValue() As Boolean
        ' Reads the overridable Value property, so this is True only while NullValueSupport is on
        ' and the blank pattern is shown. Clear sets only the base date and leaves the pattern
        ' alone, so a blank control stays blank and this still returns True after Clear.
        Return Not Value.HasValue
    End Function

#End Region

#Region "その他のメソッド"

    ''' <summary>日付用フォーマットの取得。</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetFormatForDate() As String
        Select Case _OriginalFormatForDate
            Case OriginalFormatForDateValues.YYYYMMDD
                Return "yyyy/MM/dd"
            Case OriginalFormatForDateValues.MMDD
                Return "MM/dd"
            Case Else
                ' Reached only for a value outside the two enum members, such as a cast integer.
                Return Nothing
        End Select
    End Function
    ''' <summary>空値サポートによる日付用フォーマットの取得。</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetFormatForDateOfNull() As String
        ' Each blank pattern has the same length and slash positions as the date pattern for the
        ' same setting. The Value getter, OnCloseUp and OnKeyDown compare CustomFormat with it by
        ' exact string equality.
        Select Case _OriginalFormatForDate
            Case OriginalFormatForDateValues.YYYYMMDD
                Return "    /  /  "
            Case OriginalFormatForDateValues.MMDD
                Return "  /  "
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>コントロールの背景色設定。</summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' For this message the base handler is skipped, so the default erase is replaced by
        ' filling the client area with MyBackColor. The fill uses the device context passed in
        ' WParam.
        Const WM_ERASEBKGND As Int32 = &H14
        If m.Msg = WM_ERASEBKGND Then
            Dim _g As Graphics = System.Drawing.Graphics.FromHdc(m.WParam)
            Dim _b As New SolidBrush(MyBackColor)
            _g.FillRectangle(_b, Me.ClientRectangle)
            _b.Dispose()
            _g.Dispose()
        Else
            MyBase.WndProc(m)
        End If
    End Sub
    ''' <summary>
    ''' Starts white and is switched by the focus handlers below; WndProc reads it on each
    ''' background erase.
    ''' </summary>
    Private MyBackColor As Color = Color.White
    Private Sub CustomDateTimePicker_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        MyBackColor = Color.LightBlue
        ' Requests a repaint so the colour change can be drawn.
        Me.Invalidate()
    End Sub
    Private Sub CustomDateTimePicker_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        MyBackColor = Color.White
        Me.Invalidate()
    End Sub

#End Region

#Region "列挙型"

    ''' <summary>
    ''' Selects which pattern pair GetFormatForDate and GetFormatForDateOfNull return.
    ''' </summary>
    Enum OriginalFormatForDateValues
        YYYYMMDD
        MMDD
    End Enum

#End Region

End Class

End Namespace
