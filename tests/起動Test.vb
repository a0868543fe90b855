Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   起動・設定ファイル・Fキーパネル・NnsTextBox
'---------------------------------------------------------------------------
Public Class 起動Test

    ''' <summary>
    ''' Checks start-up and close: the header and labels shown, the operator written back to the
    ''' settings file, exit when the database cannot be reached, the function-key panel on its own,
    ''' and the range and byte checks of the input boxes together with their shared error flag.
    ''' </summary>
    <Fact>
    Public Sub 起動で見出しと画面定義と担当者名が表示される()
        Dim frm As frmH1239MT = fnc起動()
        Dim hp As cntHaedPanel.cntHeadPanel = fncCtl(frm, "CntHP")
        Assert.Equal("品目マスタメンテナンス", hp.mcntHP_NAME(0))
        Assert.Equal("H1239MT", hp.mcntHP_NAME(1))
        Assert.Equal("1", hp.mcntHP_NAME(4))
        ' Slots 8 and 9 show operator 1 from the settings.
        Assert.Equal("1", hp.mcntHP_NAME(8))
        Assert.Equal("山田　太郎", hp.mcntHP_NAME(9))
        Assert.Equal("フリー", fncCtl(frm, "lbl処理区分").Text)
        Assert.Equal("品目名（カナ）:", fncCtl(frm, "lblKANA").Text)
        Assert.True(fncCtl(frm, "txtUBUMON").Visible)
        subFkey(frm, 1)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub 終了で設定ファイルに担当者が5桁で書き戻される()
        subFkey(fnc起動("Xml担当者=1"), 1)
        Dim objCommDB As New clsCommDB.clsCommDB With {.mstrPATH = Application.StartupPath}
        Assert.True(objCommDB.pfc共通開始())
        ' Operator 1 is written back as "00001".
        Assert.Equal("00001", objCommDB.Xml初期設定.Xml担当者)
        Assert.Equal("事務所", objCommDB.Xml初期設定.Xml端末名称)
    End Sub

    <Fact>
    Public Sub データベースに接続できない時はメッセージの後に画面を出さず終了する()
        Dim strOrg As String = File.ReadAllText(mstr設定File, Shift_JIS)
        ' Renaming the database makes the connection fail. The program runs as its own mono
        ' process because it ends that process on the failure.
        File.WriteAllText(mstr設定File, strOrg.Replace("Database=", "Database=none_"), Shift_JIS)
        Try
            Dim prc As Process = Process.Start("mono", """" & Application.StartupPath & "/H1239MT.exe""")
            ' Waits up to 30 s for a visible window titled exactly H1239MT, then Enter dismisses
            ' it.
            Process.Start("xdotool", "search --sync --onlyvisible --name ^H1239MT$").WaitForExit(30000)
            subKey("Return")
            Assert.True(prc.WaitForExit(20000))
            Assert.Equal(0, prc.ExitCode)
        Finally
            File.WriteAllText(mstr設定File, strOrg, Shift_JIS)
        End Try
    End Sub

    <Fact>
    Public Sub Fキーは使用可の時だけ押せてShift中は13から24になる()
        Dim fp As New cntFkeyPanel.cntFkeyPanel
        Dim lstKey As New List(Of Int32)
        AddHandler fp.cntFkey_Down, Sub(e) lstKey.Add(e)
        ' Only F1 and F13 are enabled. Mode 1 raises keys as pressed, while in mode 2 key 1 comes
        ' out as 13 and key 5 as 17. Keys 3 and 17 are not enabled, so they raise nothing.
        fp.mcntFPintF_FUNC(1) = True
        fp.mcntFPintF_FUNC(13) = True
        fp.cntsubFP_Disp(1)
        fp.cntFkey_Down_Chk(1)
        fp.cntFkey_Down_Chk(3)
        fp.cntsubFP_Disp(2)
        fp.cntFkey_Down_Chk(1)
        fp.cntFkey_Down_Chk(5)
        Assert.Equal(New Int32() {1, 13}, lstKey.ToArray)
    End Sub

    <Fact>
    Public Sub 入力はバイト数と範囲を出る時に検証し直るまでエラーを保つ()
        Dim frm As frmH1239MT = fnc起動()
        Dim txtNM As NnsTextBox.NnsTextBox = fncCtl(frm, "NnsTxtNM")
        Dim txtCD As NnsTextBox.NnsTextBox = fncCtl(frm, "NnsTxtCD")
        ' 0 is below the range 1 to 9999, so leaving the box shows the range message and sets both
        ' the box's error flag and the shared one.
        subInput(frm, "NnsTxtCD", "0")
        Assert.Equal(New String() {"入力は 1 ～ 9999 です。"}, mlstMsg.ToArray)
        Assert.True(txtCD.NnsErrValue And NnsTextBox.NnsTextBox.NnsErrValueSh)
        Assert.Equal("フリー", fncCtl(frm, "lbl処理区分").Text)
        ' 999 is in range and unregistered, so both flags clear and the mode becomes 新規.
        subInput(frm, "NnsTxtCD", "999")
        Assert.False(txtCD.NnsErrValue Or NnsTextBox.NnsTextBox.NnsErrValueSh)
        Assert.Equal("新規", fncCtl(frm, "lbl処理区分").Text)
        ' Twelve full-width characters are over the byte limit, while the ten below fit.
        subInput(frm, "NnsTxtNM", "品目名が全角十一文字あり")
        Assert.Equal("入力に誤りがあります。", mlstMsg(1))
        Assert.True(txtNM.NnsErrValue)
        subInput(frm, "NnsTxtNM", "品目名十文字ちょうど")
        Assert.False(txtNM.NnsErrValue)
        subFkey(frm, 3)
        ' After F3, an out-of-range code gives a message again. F1 still closes the form with the
        ' error standing, for three messages in all.
        subInput(frm, "NnsTxtCD", "0")
        subFkey(frm, 1)
        Assert.True(frm.IsDisposed)
        Assert.Equal(3, mlstMsg.Count)
    End Sub

End Class
