Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   品目の検索・出力（mFrmHINMOKU_OUT）と設定（FrmH1239MT_設定）
'---------------------------------------------------------------------------
Public Class 出力Test

    ''' <summary>
    ''' Drives the item search (F11), the CSV output (F9) and the settings dialog (F17) through the
    ''' running form. Each test queues the answers for a dialog before pressing the key that opens
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub F11の品目検索で選んだ品目が読まれる()
        fncSQL("INSERT INTO hinmoku (kaisya, cd, nm) VALUES (1, 12, 'みかん') ON CONFLICT DO NOTHING")
        Dim frm As frmH1239MT = fnc起動()
        ' Queued before F11, so the search list selects code 12 as soon as it opens.
        sub選択(12)
        subFkey(frm, 11)
        subWait(1000)
        Assert.Equal("みかん", fncCtl(frm, "NnsTxtNM").Text)
        Assert.Equal("変更", fncCtl(frm, "lbl処理区分").Text)
        ' F3 clears the screen and F1 closes it, so the next test starts from a fresh form.
        subFkey(frm, 3)
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub F9の出力で一覧の品目がShift_JISのCSVに書かれる()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "h1239mt_出力.csv")
        File.Delete(strFile)
        fncSQL("DELETE FROM hinmoku WHERE kaisya = 1")
        fncSQL("INSERT INTO hinmoku (kaisya, cd, nm, grup, kana, ubumon) VALUES " & _
               "(1, 21, 'りんご', 1, 'ﾘﾝｺﾞ', 1), (1, 22, 'みかん', 1, 'ﾐｶﾝ', 2), (1, 23, 'ぶどう', 2, 'ﾌﾞﾄﾞｳ', 3)")
        Dim frm As frmH1239MT = fnc起動()
        ' Dialogs are answered in the order they open: the output form presses 出力, the save dialog
        ' gets the path, and then Escape closes the output form.
        mlstDialog.Enqueue(Sub(frmOut) subClick(frmOut, "出力"))
        mlstDialog.Enqueue(Sub(frmSave)
                               ' The editable (DropDown) combo box is the file-name box of the
                               ' save dialog.
                               fnc項目(Of ComboBox)(frmSave).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                               subClick(frmSave, "Save")
                           End Sub)
        mlstDialog.Enqueue(Sub(frmOut) subKey("Escape"))
        subFkey(frm, 9)
        subWait(3000)
        Assert.Equal("印字", fncCtl(frm, "lbl処理区分").Text)
        Assert.Equal(New String() {"3 件出力しました。"}, mlstMsg.ToArray)
        ' Each row becomes one line in code order, as cd,nm,grup,kana,ubumon, with no header.
        ' Reading the file back as Shift_JIS checks that the half-width kana survive the round
        ' trip.
        Assert.Equal(New String() {"21,りんご,1,ﾘﾝｺﾞ,1", "22,みかん,1,ﾐｶﾝ,2", "23,ぶどう,2,ﾌﾞﾄﾞｳ,3"}, _
                     File.ReadAllLines(strFile, System.Text.Encoding.GetEncoding("Shift_JIS")))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 設定で実行チェックを外すと再起動後もF12が確認しない()
        fncSQL("DELETE FROM hinmoku WHERE cd = 401")
        Dim frm As frmH1239MT = fnc起動()
        mlstDialog.Enqueue(Sub(frmSet)
                               fnc項目(Of CheckBox)(frmSet).First().Checked = False
                               subClick(frmSet, "OK")
                           End Sub)
        ' F17 is Shift with F5, which opens the settings dialog.
        subFkey(frm, 17)
        subWait(1000)
        subKey("F1")
        subWait()
        Assert.True(frm.IsDisposed)
        ' Passing Nothing leaves the settings file as the first run wrote it on close, so the
        ' unchecked box must survive a restart.
        frm = fnc起動(Nothing)
        subInput(frm, "NnsTxtCD", "401")
        subFkey(frm, 12)
        ' No confirmation message appears, yet the row is still written.
        Assert.Empty(mlstMsg)
        Assert.Equal(1L, fncSQL("SELECT count(*) FROM hinmoku WHERE cd = 401"))
        subFkey(frm, 1)
    End Sub

End Class
