Option Strict Off
Option Explicit On

Namespace NnsTextBox

    '---------------------------------------------------------------------------
    '   機能：入力チェック付きテキストボックス
    '         Enter で次項目、入った時に全選択、出る時にバイト数と範囲を検証
    '---------------------------------------------------------------------------
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            All
        End Enum

        Public Enum USE_MODE
            CElF
            SPACElAD
        End Enum

#Region "プロパティ"

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Int32
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        ''' <summary>
        ''' Counted in Shift_JIS bytes, so "AB" is 2 bytes and a full-width "あい" is 4. With
        ''' NnsExitCheck on and this left at 0, any non-empty text fails.
        ''' </summary>
        Public Property NnsMaxByte As Int32
        ''' <summary>
        ''' Min and max are applied only when the text is numeric; both default to 0 until set.
        ''' </summary>
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        '   いずれかの NnsTextBox がエラーの間 True
        Public Shared NnsErrValueSh As Boolean

        Private Shared Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

#End Region

#Region "Enter / 全選択"

        ''' <summary>
        ''' SuppressKeyPress stops the Enter key reaching the box. SelectNextControl moves forward
        ''' over tab stops only, into nested containers, wrapping at the end.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus Then
                e.SuppressKeyPress = True
                Me.FindForm().SelectNextControl(Me, True, True, True, True)
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' Selecting all on entry means the first key typed replaces the old value.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            If NnsSelAll Then
                Me.SelectAll()
            End If
            MyBase.OnGotFocus(e)
        End Sub

#End Region

#Region "出る時の検証"

        '   検証は LostFocus を受ける画面の処理より先に行う（閉じて破棄中の画面では行わない）
        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            ' The check is skipped while the owning form is being disposed, so closing a screen
            ' does not pop up messages.
            If NnsExitCheck AndAlso Not Me.FindForm.Disposing Then
                ' IsNumeric is tested before CDec, so non-numeric text gets only the byte check.
                ' With min 1 and max 99, "150" fails but "abc" passes the range test.
                If Shift_JIS.GetByteCount(Me.Text) > NnsMaxByte _
                    OrElse (IsNumeric(Me.Text) AndAlso (CDec(Me.Text) < NnsMinValue Or CDec(Me.Text) > NnsMaxValue)) Then
                    NnsErrValue = True
                    NnsErrValueSh = True
                    MsgBox(IIf(NnsMsg = "", "入力に誤りがあります。", NnsMsg))
                    ' Focus is put back so the user stays in the box until the value passes.
                    Me.Focus()
                ElseIf NnsErrValue Then
                    NnsErrValue = False
                    NnsErrValueSh = False
                End If
            End If
            MyBase.OnLostFocus(e)
        End Sub

#End Region

    End Class

End Namespace
