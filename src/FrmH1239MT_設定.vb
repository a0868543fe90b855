Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   機能：品目マスタメンテナンスの設定（メンテMode、実行チェック、検索）
'         OK で共通変数と Xml初期設定 に入れる（F1 終了で保存）、取消は何もしない
'---------------------------------------------------------------------------
Public Class FrmH1239MT_設定
    Inherits System.Windows.Forms.Form

    Private cmbメンテMode As New ComboBox
    Private chk実行チェック As New CheckBox
    Private cmb検索 As New ComboBox
    Private btnOK As New Button
    Private btn取消 As New Button

    Public Sub New()
        Dim lbl As Label
        Dim intI As Int32
        Me.Text = "設定"
        Me.ClientSize = New Size(360, 170)
        Me.StartPosition = FormStartPosition.CenterParent
        ' Enter clicks OK. Esc closes through the cancel button, whose DialogResult is Cancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btn取消
        For intI = 0 To 1
            lbl = New Label
            ' Labels for the mode row and the search row, placed 70 pixels apart.
            lbl.Text = New String() {"メンテMode:", "検索:"}(intI)
            lbl.SetBounds(10, 14 + intI * 70, 100, 24)
            Me.Controls.Add(lbl)
        Next
        cmbメンテMode.DropDownStyle = ComboBoxStyle.DropDownList
        ' Item index equals the mode number, so SelectedIndex can be saved directly.
        cmbメンテMode.Items.AddRange(New String() {"0:フリー", "1:新規", "2:変更", "3:そのまま"})
        cmbメンテMode.SetBounds(110, 10, 230, 24)
        chk実行チェック.Text = "実行チェック（F12 の前に確認）"
        chk実行チェック.SetBounds(10, 44, 330, 24)
        cmb検索.DropDownStyle = ComboBoxStyle.DropDownList
        cmb検索.Items.AddRange(New String() {"0:マスタ検索", "1:品目検索画面"})
        cmb検索.SetBounds(110, 80, 230, 24)
        btnOK.Text = "OK"
        btnOK.SetBounds(150, 125, 90, 30)
        btn取消.Text = "取消"
        btn取消.SetBounds(250, 125, 90, 30)
        btn取消.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {cmbメンテMode, chk実行チェック, cmb検索, btnOK, btn取消})
        AddHandler btnOK.Click, AddressOf btnOK_Click

        ' Clamped to 0 through 3, so 7 shows as 3 and -1 as 0.
        cmbメンテMode.SelectedIndex = Math.Min(Math.Max(gintIniメンテMode, 0), 3)
        chk実行チェック.Checked = gblnIni実行chk
        ' Any stored value other than 1 shows as 0.
        cmb検索.SelectedIndex = IIf(gintIni検索 = 1, 1, 0)
    End Sub

    Public Shadows Function ShowDialog() As DialogResult
        Return fncShowDialog(Me)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        gintIniメンテMode = cmbメンテMode.SelectedIndex
        gblnIni実行chk = chk実行チェック.Checked
        gintIni検索 = cmb検索.SelectedIndex
        ' The fields are Strings, so Option Strict Off stores the numbers as text and the check
        ' box as "True" or "False".
        With gobjCommDB.Xml初期設定
            .XmlメンテMode = gintIniメンテMode
            .Xml実行チェック = gblnIni実行chk
            .Xml検索 = gintIni検索
        End With
        ' The cancel path sets nothing, so the shared values change only here.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
