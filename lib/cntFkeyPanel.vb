Option Strict Off
Option Explicit On

Namespace cntFkeyPanel

    '---------------------------------------------------------------------------
    '   機能：ファンクションキーパネル（12ボタン＋メッセージ）
    '         表示1：キー 1～12、表示2：キー 13～24（Shift中）
    '---------------------------------------------------------------------------
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Carries the logical key number, 1 to 24.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)

#Region "変数"

        ''' <summary>
        ''' Indexed 1 to 24, with index 0 left unused. A key is enabled and raised only when its
        ''' entry is True.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""

        ''' <summary>
        ''' Indexed 1 to 12; index 0 is never created.
        ''' </summary>
        Private mbtnFkey(12) As Button
        Private mlblMsg As New Label
        ''' <summary>
        ''' Set by cntsubFP_Disp and added to keys 1 to 12 in cntFkey_Down_Chk.
        ''' </summary>
        Private mint表示Offset As Int32 = 0     '表示1:0、表示2:12

        '   クリックでフォーカスを取らないボタン
        Private Class cntFkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class

#End Region

#Region "New"

        Public Sub New()
            Dim intI As Int32
            mlblMsg.SetBounds(4, 2, 1004, 30)
            mlblMsg.Font = New Font("MS UI Gothic", 14.25!, FontStyle.Bold)
            mlblMsg.ForeColor = Color.Blue
            mlblMsg.TextAlign = ContentAlignment.MiddleCenter
            Me.Controls.Add(mlblMsg)
            For intI = 1 To 12
                mbtnFkey(intI) = New cntFkeyButton
                '   4キーごとに間を空ける
                mbtnFkey(intI).SetBounds(4 + (intI - 1) * 82 + ((intI - 1) \ 4) * 12, 34, 78, 62)
                mbtnFkey(intI).Font = New Font("MS UI Gothic", 11.25!, FontStyle.Bold)
                ' The click handler reads this button number back.
                mbtnFkey(intI).Tag = intI
                mbtnFkey(intI).TabStop = False
                AddHandler mbtnFkey(intI).Click, AddressOf subFkey_Click
                Me.Controls.Add(mbtnFkey(intI))
            Next
            mcntFP_Init()
        End Sub

#End Region

#Region "mcntFP_Init / cntsubFP_Disp"

        Public Sub mcntFP_Init()
            ' ReDim resets every entry to its default: False, Nothing and Color.Empty. Any earlier
            ' settings are discarded.
            ReDim mcntFPintF_FUNC(24)
            ReDim mcntFPstrL_NAME(24)
            ReDim mcntFPstrB_NAME(24)
            ReDim mcntFPcolBColor(24)
            ReDim mcntFPcolFColor(24)
            mcntFPstrMsg = ""
        End Sub

        '   1:キー 1～12、2:キー 13～24、5:mcntFPstrMsg を表示
        Public Sub cntsubFP_Disp(ByVal intDisp As Int32)
            Dim intI As Int32
            Dim intKey As Int32
            If intDisp = 5 Then
                mlblMsg.Text = mcntFPstrMsg
                Exit Sub
            End If
            ' Any value other than 2 (5 has already returned) is treated as display 1.
            mint表示Offset = IIf(intDisp = 2, 12, 0)
            For intI = 1 To 12
                intKey = intI + mint表示Offset
                With mbtnFkey(intI)
                    .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                    ' An Empty color falls back to the system colors, so a key left unset after
                    ' init looks like a plain button.
                    .BackColor = IIf(mcntFPcolBColor(intKey).IsEmpty, SystemColors.Control, mcntFPcolBColor(intKey))
                    .ForeColor = IIf(mcntFPcolFColor(intKey).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intKey))
                    .Enabled = mcntFPintF_FUNC(intKey)
                End With
            Next
        End Sub

#End Region

#Region "cntFkey_Down_Chk"

        '   使用可のキーなら cntFkey_Down を起こす（表示2の間は 1～12 が 13～24）
        Public Sub cntFkey_Down_Chk(ByVal intKey As Int32)
            ' Only 1 to 12 are shifted. On display 2, key 3 becomes 15, while 13 to 24 pass
            ' unchanged.
            If intKey <= 12 Then
                intKey += mint表示Offset
            End If
            ' Out-of-range numbers and disabled keys raise nothing. The array is read only after
            ' the range test passes.
            If intKey >= 1 And intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Sub subFkey_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Clicks go through the same check as keyboard keys, so a disabled key never raises
            ' the event.
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub

#End Region

    End Class

End Namespace
