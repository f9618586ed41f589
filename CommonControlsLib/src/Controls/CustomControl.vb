' Declares the shared fraction-mode enum, the ICleard contract and a Label whose colour follows an
' emphasis flag. Setting Emphasis copies EmphasisForeColor or NormalForeColor into ForeColor.
' Clear can empty Text and then calls the overridable Cleared hook, the same clear-then-hook order
' the other ICleard controls use.
Namespace Controls

#Region "インターフェース定義"

    ''' <summary>端数処理種別を提供するインターフェース定義を行います。</summary>
    Public Interface IFractionProcessingKind
#Region "列挙体定義"

        ''' <summary>端数処理のための、端数処理種別を表現する列挙体です。</summary>
        Enum FractionProcessingKind
            ''' <summary>
            ''' Drop truncates toward zero in OriginalMath.FractionProcessing: 1.239 kept to two
            ''' places gives 1.23, and -1.239 gives -1.23.
            ''' </summary>
            Drop = 0
            ''' <summary>
            ''' Round moves the scaled value 0.5 away from zero before truncating, so 1.235 kept to
            ''' two places gives 1.24 and -1.235 gives -1.24.
            ''' </summary>
            Round = 1
        End Enum

#End Region
    End Interface

    ''' <summary>コントロールのクリア方法を標準化します</summary>
    Public Interface ICleard
        ''' <summary>コントロールのクリア処理を行います。</summary>
        ''' <remarks>オーバーライドするとCleared()が実行されます。</remarks>
        Sub Clear()
    End Interface

#End Region

#Region "ラベル"

    <System.Drawing.ToolboxBitmap(GetType(CustomLabel), "CustomLabel.bmp")> _
    Public Class CustomLabel
        Inherits Label
        Implements ICleard

#Region "メンバー定義"

        ''' <summary>
        ''' Read by the Emphasis setter, which picks one of the two colour fields below from it.
        ''' </summary>
        Protected _Emphasis As Boolean = False
        ''' <summary>
        ''' Both colours start as the ForeColor the label has when its fields are initialised, so
        ''' turning emphasis on shows no change until EmphasisForeColor is set.
        ''' </summary>
        Protected _EmphasisForeColor As Color = Me.ForeColor
        Protected _NormalForeColor As Color = Me.ForeColor
        ''' <summary>
        ''' True by default, so Clear empties Text unless a designer turns this off.
        ''' </summary>
        Protected _ClearTextWithCleared As Boolean = True
#End Region


#Region "プロパティ"

        ''' <summary>Labelを強調するかどうかを表すプロパティです</summary>
        ''' <value>設定値</value>
        ''' <returns>状態を返します</returns>
        ''' <remarks>設定によりEmphasisForeColorとNormalForeColorで表される色がForeColorプロパティに割り当てられます。</remarks>
        <System.ComponentModel.Description("コントロールを強調するかどうかです。"), _
         System.ComponentModel.Category("オリジナル - 表示")> _
        Public Overridable Property Emphasis() As Boolean
            Get
                Return _Emphasis
            End Get
            Set(ByVal value As Boolean)
                _Emphasis = value

                If _Emphasis Then
                    ' ForeColor is copied only in this setter, so changing EmphasisForeColor or
                    ' NormalForeColor later has no visible effect until Emphasis is assigned
                    ' again.
                    Me.ForeColor = _EmphasisForeColor
                Else
                    Me.ForeColor = _NormalForeColor
                End If
            End Set
        End Property

        ''' <summary>Labelに適用する強調色の設定を行うプロパティです。</summary>
        ''' <value>色設定</value>
        ''' <returns>適用する色を返します</returns>
        <System.ComponentModel.Category("オリジナル - 表示"), _
         System.ComponentModel.Description("コントロール強調時の文字色です。")> _
        Public Overridable Property EmphasisForeColor() As Color
            Get
                Return _EmphasisForeColor
            End Get
            Set(ByVal value As Color)
                _EmphasisForeColor = value
            End Set
        End Property

        ''' <summary>Labelのノーマル時の色を設定するプロパティです。</summary>
        ''' <value>色設定</value>
        ''' <returns>設定色を返します</returns>
        <System.ComponentModel.Category("オリジナル - 表示"), _
         System.ComponentModel.Description("コントロール通常時(非強調時)の文字色です。")> _
        Public Overridable Property NormalForeColor() As Color
            Get
                Return _NormalForeColor
            End Get
            Set(ByVal value As Color)
                _NormalForeColor = value
            End Set
        End Property


        ''' <summary>クリアメソッド実行時にTextの値を消去するかどうかを設定します。</summary>
        ''' <value>消去するかどうかを設定します。</value>
        ''' <returns>消去するかどうかを表す設定値が返ります。</returns>
        ''' <remarks>既定値がTrueである為、クリアメソッドではTextはクリアされます。</remarks>
        <System.ComponentModel.Description("クリアメソッド実行時にTextの値を消去するかどうかです。"), _
         System.ComponentModel.Category("オリジナル - 動作")> _
        Public Overridable Property ClearTextWithCleared() As Boolean
            Get
                Return _ClearTextWithCleared
            End Get
            Set(ByVal value As Boolean)
                _ClearTextWithCleared = value
            End Set
        End Property
#End Region

#Region "メソッド"

        ''' <summary>コントロールを描画します。</summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>コントロールの表示内容をクリアします</summary>
        ''' <remarks>ClearTextWithClearedがTrueの場合、内容文字列のクリアを行います。
        ''' 加えてCleared()をコールするのでその後の独自処理をオーバーライドして定義可能です。</remarks>
        Public Sub Clear() Implements ICleard.Clear
            ' Text is emptied before Cleared runs, so an override sees the cleared text. With the
            ' flag False, only the hook runs.
            If _ClearTextWithCleared Then Me.Text = String.Empty

            Call Cleared()
        End Sub

        ''' <summary>クリア動作時に実行する後続処理を定義します。</summary>
        ''' <remarks>基本的な文字列の消去はClear()で制御されており、この処理の中で基本制御以外の後続処理を行います。</remarks>
        Protected Overridable Sub Cleared()

        End Sub
#End Region
    End Class
#End Region

End Namespace
