' Provides input controls that select all their text on focus and share a Clear-then-Cleared hook,
' plus numeric rounding and formatting helpers. The number-only text box round-trips its text
' through SetValue. On LostFocus and Validating it narrows full-width text, parses it as Decimal
' and rounds it with OriginalMath.FractionProcessing. SetValue then formats the value with
' Formater.GetString, cuts it to IntegerOffset digits and adds commas with Formater.SetComma. It
' records the shown text in _ValueText so that text left unchanged is not parsed again, and
' OnGotFocus strips commas so editing starts from plain digits.
#Region "参照警告抑止"
Friend Class CustomMaskedTextBox
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the inner container
        ' exists before the component is added. Adding it lets the outer container dispose it
        ' together with its other components.
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the inner container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Created in InitializeComponent and disposed only when Dispose is called with disposing True.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

End Class
#End Region

Namespace Controls

#Region "マスクテキストボックス"
    <System.Drawing.ToolboxBitmap(GetType(CustomMaskedTextBox), "CustomMaskedTextBox.bmp")> _
    Public Class CustomMaskedTextBox
        Inherits System.Windows.Forms.MaskedTextBox
        Implements ICleard

#Region "定数"
        ''' <summary>"ペースト"を判定するためのWPパラメータです。</summary>
        Private Const WM_PASTE As Integer = &H302
#End Region

#Region "メソッド"

        ''' <summary>
        ''' "MaskedTextBoxのフォーカス取得時処理をオーバーライドし、テキスト選択状態にする"
        ''' </summary>
        ''' <param name="e">MaskedTextBoxのイベントパラメータ</param>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            'フォーカスを当てた時に、まず呼び出す
            MyBase.OnGotFocus(e)

            '表示されている文字列を選択(Ctrl+Aと同じ動作)
            Me.SelectAll()
        End Sub

        ''' <summary>
        ''' "MaskedTextBoxのクリック時処理をオーバーライドし、テキスト選択状態にする"
        ''' </summary>
        ''' <param name="e">MaskedTextBoxのイベントパラメータ</param>
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            'まず呼び出す
            MyBase.OnClick(e)

            '表示されている文字列を選択(Ctrl+Aと同じ動作)
            Me.SelectAll()
        End Sub

        ''' <summary>
        ''' "MaskedTextBoxのWindowsプロシージャをオーバーライドし、『ペースト』の挙動を抑止する"
        ''' </summary>
        ''' <param name="m">Windowsメッセージ</param>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' WM_PASTE falls into an empty branch and never reaches the base procedure, so a paste
            ' delivered as that message leaves the text unchanged. Every other message passes
            ' through.
            If m.Msg = WM_PASTE Then

            Else
                'それ以外なら基本の動作とする。
                MyBase.WndProc(m)
            End If
        End Sub

        ''' <summary>テキストボックスの内容をクリアします。</summary>
        Public Shadows Sub Clear() Implements ICleard.Clear
            ' The base Clear empties the text before the Cleared hook runs.
            MyBase.Clear()

            Call Cleared()
        End Sub

        ''' <summary>クリア動作時に実行する後続処理を定義します。</summary>
        ''' <remarks>基本的な文字列の消去はClear()で制御されており、この処理の中で基本制御以外の後続処理を行います。</remarks>
        Protected Overridable Sub Cleared()

        End Sub

        ''' <summary>Text を ValidatingType に変換した値を返します。変換できない時は Nothing を返します。</summary>
        ''' <remarks>Mono の MaskedTextBox.ValidateText は未実装(NotImplementedException)のため、その時は ValidatingType の TypeConverter で変換します。</remarks>
        Public Shadows Function ValidateText() As Object
            Try
                ' Where the runtime implements ValidateText, its result is returned unchanged,
                ' including Nothing for text that does not convert.
                Return MyBase.ValidateText()
            Catch ex As NotImplementedException
                ' With no ValidatingType there is no target to convert to, so the fallback returns
                ' Nothing rather than the text.
                If ValidatingType Is Nothing Then
                    Return Nothing
                End If
                Try
                    ' Text is passed in whatever form TextMaskFormat gives it. With ValidatingType
                    ' Integer, "123" becomes 123, and any conversion error is caught below and
                    ' yields Nothing.
                    Return System.ComponentModel.TypeDescriptor.GetConverter(ValidatingType).ConvertFromString(Text)
                Catch
                    Return Nothing
                End Try
            End Try
        End Function

#End Region

    End Class
#End Region

#Region "ピクチャボックス"
    <System.Drawing.ToolboxBitmap(GetType(CustomPictureBox), "CustomPictureBox.bmp")> _
    Public Class CustomPictureBox
        Inherits System.Windows.Forms.PictureBox
        Implements ICleard

#Region "メンバー定義"
        ''' <summary>
        ''' True by default, so Clear drops the image unless this is turned off.
        ''' </summary>
        Protected _ClearImageWithCleared As Boolean = True

#End Region

#Region "プロパティ"
        ''' <summary>クリアメソッド実行時にImageを消去するかどうかを設定します。</summary>
        ''' <value>消去するかどうかを設定します。</value>
        ''' <returns>消去するかどうかを表す設定値が返ります。</returns>
        ''' <remarks>既定値がTrueである為、クリアメソッドではImageはクリアされます。</remarks>
        <System.ComponentModel.Description("クリアメソッド実行時にImageを消去するかどうかです。"), _
         System.ComponentModel.Category("オリジナル - 動作")> _
        Public Overridable Property ClearImageWithCleared() As Boolean
            Get
                Return _ClearImageWithCleared
            End Get
            Set(ByVal value As Boolean)
                _ClearImageWithCleared = value
            End Set
        End Property
#End Region

#Region "メソッド"

        ''' <summary>コントロールを描画します</summary>
        ''' <param name="e">ペイントイベントパラメータ</param>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

        End Sub

        ''' <summary>
        ''' イメージのクリアを行います。
        ''' </summary>
        ''' <remarks>
        ''' ClearImageWithClearedがTrueの場合、イメージの内容クリアを行います。
        ''' 加えてCleared()をコールするのでその後の独自処理のオーバーライドを行います。
        ''' </remarks>
        Public Shadows Sub Clear() Implements ICleard.Clear

            ' The Image reference is only detached from the control; disposing the old image is
            ' left to whoever owns it.
            If _ClearImageWithCleared Then Me.Image = Nothing

            Call Cleared()
        End Sub

        ''' <summary>クリア動作時に実行する後続処理を定義します。</summary>
        ''' <remarks>基本的な文字列の消去はClear()で制御されており、この処理の中で基本制御以外の後続処理を行います。</remarks>
        Protected Overridable Sub Cleared()

        End Sub
#End Region

    End Class
#End Region

#Region "テキストボックス"
    <System.Drawing.ToolboxBitmap(GetType(CustomTextBox), "CustomTextBox.bmp")> _
    Public Class CustomTextBox
        Inherits System.Windows.Forms.TextBox
        Implements ICleard


#Region "定数定義"

        ''' <summary>MaxLengthプロパティの判定基準を表す為の種類。</summary>
        Public Enum MaxLengthKinds
            ''' <summary>
            ''' Byte makes OnLostFocus measure MaxLength in Shift_JIS bytes. Length adds no check
            ''' beyond the base TextBox's own character limit.
            ''' </summary>
            [Byte] = 0
            Length = 1
        End Enum

        ''' <summary>値の先頭、または末尾、または先頭と末尾の空白を削除するメソッドを用いるための種類。</summary>
        Public Enum TrimSupportKinds
            ''' <summary>
            ''' Applied by SetText, which OnLostFocus calls on every focus loss. None leaves spaces
            ''' as typed.
            ''' </summary>
            TrimStart = 0
            TrimEnd = 1
            Trim = 2
            None = 3
        End Enum

#End Region

#Region "メンバー定義"
        ''' <summary>
        ''' Both colours default to the BackColor at construction and are applied only by the
        ''' EnabledChanged handler.
        ''' </summary>
        Protected _EnabledBackColor As Color = Me.BackColor
        Protected _DisabledBackColor As Color = Me.BackColor
        Protected _Role As String = Nothing
        Protected _CheckOfNotInput As Boolean = False
        Protected _MaxLengthKind As MaxLengthKinds = MaxLengthKinds.Length
        Protected _TrimSupport As TrimSupportKinds = TrimSupportKinds.None
        ''' <summary>
        ''' True by default, which makes both focus gain and every click select the whole text.
        ''' </summary>
        Protected _SelectAllOnFocus As Boolean = True
#End Region

#Region "コンストラクタ"
        Public Sub New()
        End Sub

#End Region

#Region "プロパティー"

        ''' <summary>フォーカス取得時のハイライト有無</summary>
        ''' <value>
        ''' Trueの場合、フォーカス取得時に全文をハイライトする
        ''' </value>
        ''' <returns>設定値を返します</returns>
        <System.ComponentModel.Description("フォーカス取得時のハイライト有無。"), _
         System.ComponentModel.Category("オリジナル - 動作")> _
        Public Overridable Property SelectAllOnFocus() As Boolean
            Get
                Return _SelectAllOnFocus
            End Get
            Set(ByVal value As Boolean)
                _SelectAllOnFocus = value
            End Set
        End Property

        ''' <summary>Textboxの背景色のプロパティです。</summary>
        ''' <value>色設定値</value>
        ''' <returns>コンポーネント活性状態時に適用する色を返します。</returns>
        ''' <remarks>
        ''' 活性状態でBackColor値として利用する色を返します。
        ''' 活性時と非活性時でBackColor値は変わる為、本プロパティは活性時のBackColorを必要とするときに使用されます。
        ''' </remarks>
        <System.ComponentModel.Description("コンポーネント活性時の背景色です。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property EnabledBackColor() As Color
            Get
                Return _EnabledBackColor
            End Get
            Set(ByVal value As Color)
                _EnabledBackColor = value
            End Set
        End Property

        ''' <summary>Textboxの背景色のプロパティです。</summary>
        ''' <value>色設定値</value>
        ''' <returns>コンポーネント非活性状態時に適用する色を返します。</returns>
        <System.ComponentModel.Description("コンポーネント非活性時の背景色です。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property DisabledBackColor() As Color
            Get
                Return _DisabledBackColor
            End Get
            Set(ByVal value As Color)
                _DisabledBackColor = value
            End Set
        End Property


        ''' <summary>コントロールに設定されている役割を表す文字列のプロパティです</summary>
        ''' <value>役割を表す文字列を設定します</value>
        ''' <returns>役割を表す文字列を返します</returns>
        <System.ComponentModel.Description("コンポーネントに持たせる役割を表す文字列です。"), _
         System.ComponentModel.Category("オリジナル - 他")> _
        Public Overridable Property Role() As String
            Get
                Return _Role
            End Get
            Set(ByVal value As String)
                _Role = value
            End Set
        End Property

        ''' <summary>入力チェックの対象とするかどうかのプロパティです</summary>
        ''' <value>対象とする・しないの設定値</value>
        ''' <returns>対象とする・しないの設定値</returns>
        <System.ComponentModel.Description("未入力チェックの対象とするかどうかです。"), _
         System.ComponentModel.Category("オリジナル - 入力チェック")> _
        Public Overridable Property CheckOfNotInput() As Boolean
            Get
                Return _CheckOfNotInput
            End Get
            Set(ByVal value As Boolean)
                _CheckOfNotInput = value
            End Set
        End Property

        ''' <summary>MaxLengthプロパティの判定基準を設定します。</summary>
        ''' <remarks>
        ''' byte値が基準の場合、MaxLength値をbyte値とみなしてテキスト超過判定を行います。
        ''' Length値が基準の場合、MaxLength値をString型のLength値とみなしてテキスト超過判定を行います。
        ''' </remarks>
        <System.ComponentModel.Description("MaxLengthプロパティの判定基準です。"), _
         System.ComponentModel.Category("オリジナル - 動作")> _
        Public Overridable Property MaxLengthKind() As MaxLengthKinds
            Get
                Return _MaxLengthKind
            End Get
            Set(ByVal value As MaxLengthKinds)
                _MaxLengthKind = value
            End Set
        End Property

        ''' <summary>値の先頭、または末尾、または先頭と末尾の空白削除機能の設定を行います。</summary>
        ''' <value>先頭、末尾、先頭＆末尾、ナシを設定</value>
        ''' <returns>先頭、末尾、先頭＆末尾、ナシ機能の何れが有効なのかを返します。</returns>
        ''' <remarks>先頭であればLTrim、末尾であればRTrim、先頭＆末尾であればTrim、ナシであれば機能を有効業化しません。</remarks>
        <System.ComponentModel.Description("値の先頭、または末尾、または先頭と末尾の空白削除機能の設定です。"), _
         System.ComponentModel.Category("オリジナル - 動作")> _
        Public Overridable Property TrimSupport() As TrimSupportKinds
            Get
                Return _TrimSupport
            End Get
            Set(ByVal value As TrimSupportKinds)
                _TrimSupport = value
            End Set
        End Property

#End Region

#Region "メソッド"

        ''' <summary>コントロールを描画します。</summary>
        ''' <param name="e">ペイントイベントパラメータ</param>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

            MyBase.OnPaint(e)

        End Sub

        ''' <summary>コントロールにフォーカスが設定された時に発生するイベントを処理します。</summary>
        ''' <param name="e">イベントのデータを含む EventArgs</param>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            MyBase.OnGotFocus(e)

            If _SelectAllOnFocus Then
                Me.SelectAll()
            Else

            End If
        End Sub

        ''' <summary>コントロールのフォーカスが解除された時に発生するイベントを処理します。</summary>
        ''' <param name="e">イベントのデータを含む EventArgs</param>
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            MyBase.OnLostFocus(e)

            ' The text is passed back through SetText so the TrimSupport setting is applied to
            ' what the user typed before the byte-length check sees it.
            SetText(Me.Text)

            Select Case MaxLengthKind
                Case MaxLengthKinds.[Byte]

                    ' Shift_JIS counts ASCII characters as one byte and most Japanese characters
                    ' as two, so this mode limits the encoded size rather than the character
                    ' count.
                    Dim _Encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

                    ' An empty or whitespace-only box skips the check, because IsEmptyValue trims
                    ' by default.
                    If Not Me.IsEmptyValue Then


                        Dim _CurrentLength_InMultiByte As Integer

                        _CurrentLength_InMultiByte = _Encoding.GetByteCount(Me.Text)

                        If _CurrentLength_InMultiByte > Me.MaxLength Then

                            ' The first MaxLength bytes are decoded back to text. With MaxLength
                            ' 4, "あいう" is 6 bytes and becomes "あい".
                            Me.Text = _Encoding.GetString(_Encoding.GetBytes(Me.Text), 0, Me.MaxLength)

                        End If
                    End If
                Case MaxLengthKinds.Length
                    '現在は特に制御を行わない

            End Select

        End Sub

        ''' <summary>Textboxへの値設定メソッドです。</summary>
        ''' <param name="aText">設定値文字列</param>
        ''' <remarks>空白削除設定に応じて値の前後空白を削除します。本メソッドはvirtualであり、オーバーライド時は前段に自身処理が加わります。MyBase.SetText(aText)で後続にオリジナル処理が行われます。</remarks>
        Public Overridable Sub SetText(ByVal aText As String)
            ' Text is assigned first and then trimmed in place, so a TextChanged handler can fire
            ' once for the raw text and again for the trimmed text when they differ.
            Me.Text = aText

            Select Case _TrimSupport
                Case TrimSupportKinds.TrimStart
                    Me.Text = Me.Text.TrimStart()
                Case TrimSupportKinds.TrimEnd
                    Me.Text = Me.Text.TrimEnd()
                Case TrimSupportKinds.Trim
                    Me.Text = Me.Text.Trim()
                Case TrimSupportKinds.None

            End Select
        End Sub

        ''' <summary>Enabledプロパティが変更された時に発生するイベントを処理します。</summary>
        ''' <param name="sender">イベントの発生元</param>
        ''' <param name="e">イベントのデータを含む EventArgs</param>
        ''' <remarks>コンポーネントの活性・非活性時に背景色を変更するために使用します。</remarks>
        Protected Overridable Sub CustomTextBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
            ' Runs on each change of Enabled and replaces BackColor outright, so a BackColor set
            ' directly is overwritten at the next toggle.
            Select Case Me.Enabled
                Case False
                    Me.BackColor = _DisabledBackColor
                Case True
                    Me.BackColor = _EnabledBackColor
            End Select
        End Sub

        ''' <summary>Textboxの値が空文字列であればTrueを返します。</summary>
        ''' <returns>値の検証により結果が返ります。</returns>
        Public Overridable Function IsEmptyValue(Optional ByVal aTrim As Boolean = True) As Boolean
            Dim _temp As String = Me.Text

            If _temp Is Nothing Then Return True

            ' With the default aTrim, "  " counts as empty; with aTrim False it does not. A
            ' Nothing text always counts as empty.
            If aTrim Then
                _temp = _temp.Trim
            End If

            Return _temp.Equals(String.Empty)
        End Function

        ''' <summary>コントロールの表示内容をクリアします</summary>
        ''' <remarks>既定メソッドClearを呼び出し、加えてCleared()をコールするのでその後の独自処理をオーバーライドして定義可能です。</remarks>
        Public Shadows Sub Clear() Implements ICleard.Clear
            ' TextBox.Clear empties the text, then the Cleared hook runs;
            ' CustomTextBoxForNumberOnly overrides that hook to reset Value.
            MyBase.Clear()

            Call Cleared()
        End Sub

        ''' <summary>クリア動作時に実行する後続処理を定義します。</summary>
        ''' <remarks>基本的な文字列の消去はClear()で制御されており、この処理の中で基本制御以外の後続処理を行います。</remarks>
        Protected Overridable Sub Cleared()

        End Sub

        ''' <summary>マウスクリック時に全文をハイライトするかどうかを決定します。</summary>
        ''' <param name="e">データを含む EventArgs</param>
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

            MyBase.OnClick(e)

            ' While the flag is True, every click selects the whole text again, so a click cannot
            ' place the caret inside it.
            If _SelectAllOnFocus Then
                Me.SelectAll()
            Else

            End If
        End Sub
#End Region

    End Class

    ''' <summary>数値入力欄にマスクをかけるためのコントロール</summary>
    ''' <remarks>マスク化により数値のみ入力されるよう制限をかけます。</remarks>
    <System.Drawing.ToolboxBitmap(GetType(CustomTextBox), "CustomTextBoxForNumberOnly.bmp")> _
    Public Class CustomTextBoxForNumberOnly
        Inherits CustomTextBox

#Region "メンバー定義"
        ''' <summary>
        ''' Nothing means no value. It is set only through SetValue, which may flip its sign, so it
        ''' can differ from the number the user typed.
        ''' </summary>
        Protected _Value As Nullable(Of Double)
        ''' <summary>SetValue が最後に表示した文字列。</summary>
        Protected _ValueText As String
        ''' <summary>
        ''' Gives both the number of digits shown after the decimal point and the rounding target.
        ''' The setter keeps it within 0 to 9.
        ''' </summary>
        Protected _FloatOffset As Short = 0
        ''' <summary>
        ''' Number of integer digits kept on display, where 0 means no cut. Value itself always
        ''' keeps the full number.
        ''' </summary>
        Protected _IntegerOffset As Short = 0
        ''' <summary>
        ''' False by default, so SetValue turns negative values positive.
        ''' </summary>
        Protected _MinusValueSupport As Boolean
        Protected _FractionProcessingKind As IFractionProcessingKind.FractionProcessingKind = IFractionProcessingKind.FractionProcessingKind.Drop
        ''' <summary>
        ''' False by default. Commas are added only to Text, never to Value.
        ''' </summary>
        Protected _CommaValueSupport As Boolean
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' デフォルト有効桁は小数点以下0桁としてノーマルコントロールを生成する
        ''' </summary>
        ''' <remarks>端数処理方法はDrop(切り捨て)でコントロールを生成する</remarks>
        Public Sub New()

        End Sub
#End Region

#Region "プロパティ"

        ''' <summary>オリジナルコントロールが保持する値を返すプロパティです</summary>
        ''' <value>設定値</value>
        ''' <returns>値を返します</returns>
        <System.ComponentModel.Browsable(False)> _
        Public Overridable Property Value() As Nullable(Of Double)
            Get
                Return _Value
            End Get
            Set(ByVal aValue As Nullable(Of Double))
                ' Assigning Value goes through SetValue, so it also formats Text and raises
                ' ValueChanged.
                SetValue(aValue)
            End Set
        End Property

        ''' <summary>小数点以下有効数字プロパティ</summary>
        ''' <value>設定値</value>
        ''' <returns>設定されている小数点以下の有効数字を返します。</returns>
        ''' <remarks>少数有効桁は0～9(桁)で設定してください</remarks>
        <System.ComponentModel.Description("小数点以下有効桁数です。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property FloatOffset() As Short
            Get
                Return _FloatOffset
            End Get
            Set(ByVal Value As Short)
                '有効桁・範囲チェック
                Select Case Value
                    Case 0 To 9
                    Case Else
                        ' Values outside 0 to 9 throw before the field changes. The shown text is
                        ' not reformatted until the next SetValue.
                        Throw New System.ArgumentOutOfRangeException
                End Select
                _FloatOffset = Value
            End Set
        End Property

        ''' <summary>整数有効桁プロパティ</summary>
        ''' <value>設定値</value>
        ''' <returns>設定されている整数有効桁を返します。</returns>
        ''' <remarks>整数有効桁は0～9(桁)で設定してください</remarks>
        <System.ComponentModel.Description("整数有効桁です。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property IntegerOffset() As Short
            Get
                Return _IntegerOffset
            End Get
            Set(ByVal Value As Short)
                '有効桁・範囲チェック
                Select Case Value
                    Case 0 To 9
                    Case Else
                        ' The same 0 to 9 rule applies. At 9, the limit SetValue builds is
                        ' 999,999,999, which still fits in an Integer.
                        Throw New System.ArgumentOutOfRangeException
                End Select
                _IntegerOffset = Value
            End Set
        End Property

        ''' <summary>入力された数値に対するカンマ区切り表示を行うかどうかを設定します</summary>
        ''' <value>True:カンマ区切りを行う/False:カンマ区切りを行わない</value>
        ''' <returns>設定値を返します</returns>
        ''' <remarks>表示する値自体は変わらないのでロジックとして含む場合は別途処理する必要があります。</remarks>
        <System.ComponentModel.Description("入力された数値に対して、カンマ区切りを行います"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property CommaValueSupport() As Boolean
            Get
                Return _CommaValueSupport
            End Get
            Set(ByVal value As Boolean)
                _CommaValueSupport = value
            End Set
        End Property

        ''' <summary>マイナス値を有効とするかどうかのプロパティです。</summary>
        ''' <value>有効とするしないの設定</value>
        ''' <returns>設定値が返ります。</returns>
        ''' <remarks>本設定でTrueの場合、マイナス値も有効となります。</remarks>
        <System.ComponentModel.Description("マイナス値を有効とするかどうかです。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property MinusValueSupport() As Boolean
            Get
                Return _MinusValueSupport
            End Get
            Set(ByVal value As Boolean)
                _MinusValueSupport = value
            End Set
        End Property

        ''' <summary>
        ''' 端数処理を行うかどうかのプロパティです。
        ''' </summary>
        ''' <value>
        ''' 処理種別(FractionProcessingKindEnum)を設定してください
        ''' </value>
        ''' <returns>
        ''' 設定されている処理種別(FractionProcessingKindEnum)を返します
        ''' </returns>
        ''' <remarks>
        ''' 既定値は"Drop"
        ''' </remarks>
        <System.ComponentModel.Description("端数処理の処理種別です。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property FractionProcessingKind() As IFractionProcessingKind.FractionProcessingKind
            Get
                Return _FractionProcessingKind
            End Get
            Set(ByVal value As IFractionProcessingKind.FractionProcessingKind)
                _FractionProcessingKind = value
            End Set

        End Property

#End Region

#Region "メソッド"

        ''' <summary>コントロールを描画します</summary>
        ''' <param name="e">ペイントイベントパラメータ</param>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

        End Sub

        ''' <summary>
        ''' コントロールのフォーカスが解除された時に発生するイベントを処理します
        ''' </summary>
        ''' <param name="e">イベントのデータを含む EventArgs</param>
        ''' <remarks>
        ''' フォーカス解除時のデータバリデーションチェックの為に利用します。
        ''' </remarks>
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            Dim _textValue As String
            Dim _decimalValue As Decimal

            '数値化ができない場合Nothing設定
            If Me.Text = _ValueText Then
                ' Text that SetValue showed, maybe cut by IntegerOffset, is not parsed again: the
                ' same value is set again, so Value keeps the full number.
                SetValue(_Value)
            ElseIf Not IsNumeric(Me.Text) OrElse Not Decimal.TryParse(StrConv(Me.Text.Trim, VbStrConv.Narrow, 0), _decimalValue) Then
                ' Text that IsNumeric rejects, including an empty box, clears Value, and so does
                ' text that Decimal cannot take, such as "1e3" or a number beyond its range.
                ' SetValue then empties the text, so invalid input is erased rather than kept.
                SetValue(CType(Nothing, Nullable(Of Double)))
            Else
                ' Parse repeats a TryParse that already succeeded on the same narrowed string, so
                ' it cannot fail here.
                _textValue = StrConv(Me.Text.Trim, VbStrConv.Narrow, 0)
                _decimalValue = Decimal.Parse(_textValue)

                '数値設定
                SetValue(OriginalMath.FractionProcessing(_decimalValue, _FloatOffset, _FractionProcessingKind))
            End If

            ' The base handler runs last, applying TrimSupport and the MaxLengthKind check to the
            ' already formatted text.
            MyBase.OnLostFocus(e)
        End Sub

        '値の設定を行います
        ''' <summary>値の設定を行います</summary>
        ''' <param name="aValue">設定したい値</param>
        Public Sub SetValue(ByVal aValue As Nullable(Of Double))
            ' The raw argument is stored before any sign change. The Nothing check below reads it
            ' back through the Value property, which a subclass may override.
            _Value = aValue

            If Me.Value Is Nothing Then
                Me.Text = String.Empty
            Else

                ' With MinusValueSupport False, -12.5 is stored and shown as 12.5.
                If _MinusValueSupport = False AndAlso _Value.Value < 0.0# Then
                    _Value = _Value * -1.0#
                End If

                ' GetString rounds to FloatOffset again, so a value set from code, such as 1.239
                ' with FloatOffset 2 under Drop, shows as "1.23" while Value keeps 1.239.
                Me.Text = Formater.GetString(Me.Value.Value, _FloatOffset, _FractionProcessingKind)

                If _IntegerOffset > 0 Then
                    ' The integer part, truncated toward zero, is what gets compared with the
                    ' digit limit.
                    Dim _aVal As Double = OriginalMath.FractionProcessing(_Value, 0, IFractionProcessingKind.FractionProcessingKind.Drop)
                    Dim _comp As Integer = 1

                    For i As Integer = 1 To _IntegerOffset
                        _comp *= 10
                    Next
                    ' _comp becomes the largest number with IntegerOffset digits; for example, 3
                    ' gives 999.
                    _comp -= 1

                    If _MinusValueSupport AndAlso _Value.Value < 0.0# Then
                        ' For negative values the limit becomes -999 and the comparison flips
                        ' direction.
                        _comp *= -1

                        If _comp >= _aVal Then

                            Dim _str As String = String.Format("{0:##0}", _aVal)
                            ' With IntegerOffset 3 and value -12345, _str is "-12345" (length 6).
                            ' So 6 - 3 - 1 = 2 digits after the sign are removed, and the text
                            ' becomes "-345".
                            Me.Text = Me.Text.Remove(1, _str.Length - IntegerOffset - 1)
                        End If
                    Else
                        ' With IntegerOffset 3, FloatOffset 1 and value 12345.6, the text is
                        ' "12345.6" and _str is "12345". The first 5 - 3 = 2 characters are
                        ' removed, leaving "345.6". A value of 999 passes this test but removes
                        ' nothing.
                        If _comp <= _aVal Then

                            Dim _str As String = String.Format("{0:##0}", _aVal)
                            Me.Text = Me.Text.Remove(0, _str.Length - IntegerOffset)
                        End If
                    End If
                End If

                If _CommaValueSupport Then
                    ' Commas are added after the digit cut, so they group only the digits that
                    ' remain.
                    Me.Text = Formater.SetComma(Me.Text)
                End If

            End If
            ' Stored after the cut and the commas are applied, so the focus handlers can tell
            ' SetValue's own text from user edits. OnGotFocus's comma removal makes the two
            ' differ, so that text is parsed again.
            _ValueText = Me.Text
            ' Raised on every SetValue call, even when the value did not change.
            ValueChanged()
        End Sub

        ''' <summary>
        ''' 値の設定を行います
        ''' </summary>
        ''' <param name="aValue">設定したい値</param>
        ''' <remarks>
        ''' 設定値がnullの場合、キャストできない為value名のみは違えている。
        ''' </remarks>
        Public Sub SetValue(ByVal aValue As Nullable(Of Integer))
            ' Both branches forward to the Double? overload, so formatting and ValueChanged behave
            ' the same for Integer input.
            If aValue.HasValue Then
                Call SetValue(CType(aValue, Nullable(Of Double)))
            Else
                Call SetValue(CType(Nothing, Nullable(Of Double)))
            End If
        End Sub

        ''' <summary>
        ''' コントロールにフォーカスが設定された時に発生するイベントを処理します
        ''' </summary>
        ''' <param name="e">
        ''' イベントのデータを含む EventArgs
        ''' </param>
        ''' <remarks>
        ''' フォーカス取得時にカンマ区切り処理をリセットするのに利用します。
        ''' </remarks>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' Commas are removed before the base handler selects the text, so the selection covers
            ' plain digits; "1,234,567" becomes "1234567".
            If _CommaValueSupport Then
                Dim _TextValue As String = Me.Text
                Dim i As Integer
                Dim _lastIndex As Integer
                _lastIndex = _TextValue.Length - 1
                ' Scanning from the end means each removal only shifts characters already visited,
                ' and the loop bound is fixed when the loop starts.
                For i = _lastIndex To 0 Step -1
                    If "," = _TextValue.Chars(i) Then
                        _TextValue = _TextValue.Remove(i, 1)
                        _lastIndex = _TextValue.Length - 1
                    End If
                Next
                Me.Text = _TextValue
            End If

            MyBase.OnGotFocus(e)
        End Sub

        ''' <summary>Valueプロパティの値が変更された場合に連鎖コールされるメソッドです。</summary>
        ''' <remarks>Valueプロパティの値が変更されたことを知る必要がある場合、本メソッドをオーバーライドして必要な処理を記述してください。
        ''' Valueプロパティは初期化中を除きSetValueメソッドを介して挙動します。つまり、SetValueメソッドがコールされた時、本メソッドも連鎖コールされます。</remarks>
        Protected Overridable Sub ValueChanged()

        End Sub

        ''' <summary>コントロールの表示内容をクリアします</summary>
        ''' <remarks>親クラスの処理を引き継ぎ実行した後に、ValueもクリアするのでValueのクリア処理への細かい制御は子孫にて行ってください。</remarks>
        Protected Overrides Sub Cleared()
            ' TextBox.Clear has already emptied the text when this runs. Setting Value to Nothing
            ' also resets _ValueText and raises ValueChanged.
            MyBase.Cleared()

            SetValue(CType(Nothing, Nullable(Of Double)))
        End Sub

        ''' <summary>値の検証時に行う処理を定義します。</summary>
        ''' <param name="e">CancelEventArgs</param>
        ''' <remarks>主にフォーカスが外れた時に入力された値が所定の値であるかを確認するために使用します。</remarks>
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            ' This repeats the conversion done in OnLostFocus. WinForms raises Validating and
            ' LostFocus in an order that depends on how focus moved (.NET raises LostFocus first
            ' for Focus and the mouse, Validating first for the keyboard; Mono raises Validating
            ' first for Focus too), so whichever runs second finds the text the first has
            ' formatted and sets the same value again.
            Dim _textValue As String
            Dim _decimalValue As Decimal

            '数値化ができない場合Nothing設定
            If Me.Text = _ValueText Then
                ' Covers the case where OnLostFocus already ran first and left its own formatted
                ' text.
                SetValue(_Value)
            ElseIf Not IsNumeric(Me.Text) OrElse Not Decimal.TryParse(StrConv(Me.Text.Trim, VbStrConv.Narrow, 0), _decimalValue) Then
                SetValue(CType(Nothing, Nullable(Of Double)))
            Else
                _textValue = StrConv(Me.Text.Trim, VbStrConv.Narrow, 0)
                _decimalValue = Decimal.Parse(_textValue)

                '数値設定
                SetValue(OriginalMath.FractionProcessing(_decimalValue, _FloatOffset, _FractionProcessingKind))
            End If

            ' The Validating event is raised only after Value is updated, so its handlers read the
            ' converted value.
            MyBase.OnValidating(e)
        End Sub

#End Region

    End Class

#End Region

#Region "装飾クラス"

    ''' <summary>文字列表現のための装飾を行います。</summary>
    Public Class Formater
        Implements IFractionProcessingKind

#Region "メソッド"

        ''' <summary>String化メソッド</summary>
        ''' <param name="aValue">値</param>
        ''' <param name="aFloatOffset">少数有効桁数</param>
        ''' <param name="aFractionProcessingKind">端数処理方法</param>
        ''' <returns>String分</returns>
        Public Shared Function GetString(ByVal aValue As Double, ByVal aFloatOffset As Short, ByVal aFractionProcessingKind As IFractionProcessingKind.FractionProcessingKind) As String
            Try
                ' Rounding first means the format string works on a value already cut by the
                ' chosen mode; 2.5 under Drop at offset 0 shows "2".
                Dim _processedValue As Double = OriginalMath.FractionProcessing(aValue, aFloatOffset, aFractionProcessingKind)
                ' An offset of 2 builds the format "0.00", which pads 1.5 to "1.50". An offset of
                ' 0 uses "0" and shows no decimal separator.
                If aFloatOffset = 0 Then
                    Return _processedValue.ToString("0")
                Else
                    '第一少数以下の表示形式を設定
                    Return _processedValue.ToString("0." & New String("0"c, aFloatOffset))
                End If
                '例外発生時のエラーハンドリング
            Catch ex As Exception
                '例外送出
                Throw ex
            End Try
        End Function

        ''' <summary>DataBase型データをSting型に変換するメソッド</summary>
        ''' <param name="aTargetData">DBデータオブジェクト</param>
        ''' <param name="aTargetItem">DBのカラム名</param>
        ''' <param name="aNullValue">Nullの場合の値</param>
        ''' <returns>Sting型データ</returns>
        ''' <remarks>文字列作成時にはフォーマットを使用すること。</remarks>
        Public Shared Function GetString(ByVal aTargetData As DataRow, ByVal aTargetItem As String, Optional ByVal aNullValue As String = Nothing) As String
            Try
                ' DBNull yields aNullValue, which is Nothing by default. A column name the row
                ' lacks makes the DataRow indexer throw.
                If aTargetData(aTargetItem) Is System.DBNull.Value Then
                    Return aNullValue
                Else
                    ' Any other value is converted to String by Visual Basic's implicit conversion
                    ' rules.
                    Return aTargetData(aTargetItem)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' 渡された文字列に3桁カンマ区切りを適用した文字列を返す
        ''' </summary>
        ''' <param name="Text">対象文字列</param>
        ''' <returns>対象文字列に3桁カンマ区切り処理を施した文字列を返す</returns>
        ''' <remarks>対象文字列が小数点以下を含む場合は認識してカンマ区切りを行う。</remarks>
        Public Shared Function SetComma(ByVal Text As String) As String

            Dim i As Integer
            Dim count As Integer
            ' float and minus hold the positions of the first "." and the first "-", or -1 when
            ' absent.
            Dim float As Integer
            Dim minus As Integer
            i = Text.Length - 1
            Dim _str = Text
            '小数点有無を確認する
            float = _str.IndexOf(".")
            minus = _str.IndexOf("-")

            ' count is the number of non-comma characters seen since the last comma was placed.
            count = 0
            ' Only characters left of the first "." are grouped, counting three from the right. No
            ' comma is put before the first character or straight after a "-". "1234567.89"
            ' becomes "1,234,567.89" and "-1234" becomes "-1,234".
            ' Commas already in the text are not counted and not doubled, so "1,234" stays.
            For j As Integer = i To 0 Step -1
                ' With no "." the whole string is scanned; otherwise only the positions to its
                ' left are.
                If j < float Or float = -1 Then

                    If Not "," = _str.Chars(j) Then
                        count = count + 1
                    End If

                    ' For "1234567", count reaches 3 at index 4, so a comma goes there
                    ' ("1234,567"); it reaches 3 again at index 1, giving "1,234,567". Inserting
                    ' at j only shifts characters the loop has already passed.
                    If 3 = count Then
                        '最左数字の場合カンマは付けない処理
                        If Not j = 0 And Not j - 1 = minus Then

                            If Not "," = _str.Chars(j - 1) Then _str = _str.Insert(j, ",")
                            i = _str.Length - 1

                            count = 0
                        End If
                    End If
                End If
            Next
            Return _str
        End Function
#End Region

    End Class


    ''' <summary>
    ''' 数値計算処理をオリジナル化</summary>
    Public Class OriginalMath

#Region "メソッド"

#Region "四捨五入処理メソッド"
        ''' <param name="aValue">元数値</param>
        ''' <param name="aFloatOffset">少数点数以降の有効桁数</param>
        ''' <param name="aFractionProcessingKind">端数処理形式</param>
        ''' <returns>端数処理を行った結果の値を返す</returns>
        ''' <remarks>
        ''' <para>第一引数(aValue)で渡された数値を、第二引数(aFloatOffset)で渡された有効桁数の少数に変換します。</para>
        ''' <para>その少数化時に端数処理を行う場合は第三引数(aFractionProcessingKind)で行いたい端数処理種別を渡してください</para>
        ''' </remarks>
        Public Shared Function FractionProcessing(ByVal aValue As Decimal, ByVal aFloatOffset As Short, ByVal aFractionProcessingKind As IFractionProcessingKind.FractionProcessingKind) As Double
            ' aValue is a Decimal, so Double callers such as SetValue convert on the way in, and
            ' values beyond Decimal's range throw OverflowException.
            Try

                '引数チェック
                If aFloatOffset < 0 Then Throw New ArgumentException("引数 aFloatOffset にマイナス値は指定できません。")

                'aFloatOffsetで指定された有効桁数分の倍率を乗算して、小数点以下を繰り上げる
                Dim _result As Decimal = aValue * CDec(10 ^ aFloatOffset)

                ' Only Round adds the 0.5 shift; for example, 1.235 at offset 2 scales to 123.5,
                ' shifts to 124.0, truncates to 124 and becomes 1.24.
                If aFractionProcessingKind = IFractionProcessingKind.FractionProcessingKind.Round Then


                    If _result < 0 Then
                        _result -= 0.5D
                    Else
                        _result += 0.5D
                    End If

                End If

                '小数点以下切り捨て
                _result = Fix(_result)
                'floatOffseeの分だけ小数点以下を繰り上げた値を戻す
                If aFloatOffset > 0 Then _result = _result / CDec(10 ^ aFloatOffset)
                ' The digit shifting stays in Decimal arithmetic; only the final result is
                ' converted, to the nearest Double.
                Return CType(_result, Double)

                '例外発生時のエラーハンドリング
            Catch ex As Exception
                '例外送出
                Throw ex
            End Try
        End Function


#End Region

#End Region

    End Class

#End Region

End Namespace
