Option Strict Off
Option Explicit On

Namespace cls共通処理

    '---------------------------------------------------------------------------
    '   機能：パスワード入力（Enter で mintPassWord に数値を入れて閉じる）
    '---------------------------------------------------------------------------
    Public Class frmPassWord
        Inherits Form

        ''' <summary>
        ''' Stays 0 if the form closes without Enter or the text has no leading digits.
        ''' </summary>
        Public mintPassWord As Int32

        Private mtxtPassWord As New TextBox

        Public Sub New()
            Me.Text = "パスワード"
            Me.ClientSize = New Size(240, 40)
            Me.StartPosition = FormStartPosition.CenterParent
            mtxtPassWord.SetBounds(20, 8, 200, 24)
            mtxtPassWord.PasswordChar = "*"c
            Me.Controls.Add(mtxtPassWord)
            AddHandler mtxtPassWord.KeyDown, AddressOf subPassWord_KeyDown
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            mtxtPassWord.Text = ""
            mintPassWord = 0
            ' Makes the box active so typing goes straight into it.
            Me.ActiveControl = mtxtPassWord
            Return fncShowDialog(Me)
        End Function

        Private Sub subPassWord_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ' Stops Enter reaching the TextBox after the value is taken.
                e.SuppressKeyPress = True
                ' Val reads leading digits only, so "12ab" gives 12 and "abc" gives 0.
                mintPassWord = Val(mtxtPassWord.Text)
                Me.Close()
            End If
        End Sub

    End Class

End Namespace
