Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   品目の照会・新規・変更・削除と処理区分
'---------------------------------------------------------------------------
Public Class 品目Test

    ''' <summary>
    ''' Covers what the code field leads to: a registered code loads the item and switches to 変更,
    ''' and an unknown code switches to 新規. It also covers the F12 write in each mode, the rejection
    ''' of codes that do not fit a chosen mode, and the update rule that keeps fields outside the
    ''' screen's level unchanged. Each test seeds its rows through fncSQL and reads the table back
    ''' to check the result.
    ''' </summary>
    Private Sub sub品目作成(ByVal intCD As Int32, ByVal strNM As String)
        ' Deleting first fixes the row's contents whether or not an earlier run left one: group 7,
        ' kana ｶﾅ and sales department 2.
        fncSQL("DELETE FROM hinmoku WHERE kaisya = 1 AND cd = @p0", intCD)
        fncSQL("INSERT INTO hinmoku (kaisya, cd, nm, grup, kana, ubumon) VALUES (1, @p0, @p1, 7, 'ｶﾅ', 2)", intCD, strNM)
    End Sub

    ''' <summary>
    ''' Gives Nothing once the row is gone, which the delete test checks.
    ''' </summary>
    Private Function fnc品目名(ByVal intCD As Int32) As Object
        Return fncSQL("SELECT nm FROM hinmoku WHERE kaisya = 1 AND cd = @p0", intCD)
    End Function

    <Fact>
    Public Sub 登録済みのコードで項目が読まれ変更になりコードが止まる()
        Dim frm As frmH1239MT = fnc起動()
        sub品目作成(201, "照会品目")
        subInput(frm, "NnsTxtCD", "201")
        Assert.Equal("照会品目", fncCtl(frm, "NnsTxtNM").Text)
        Assert.Equal("7", fncCtl(frm, "NnsTxtGRUP").Text)
        Assert.Equal("衣料", fncCtl(frm, "lblUBUMONNm").Text)
        Assert.Equal("変更", fncCtl(frm, "lbl処理区分").Text)
        ' In 変更 the code field is locked. F3 unlocks it and empties the other fields.
        Assert.False(fncCtl(frm, "NnsTxtCD").Enabled)
        subFkey(frm, 3)
        Assert.True(fncCtl(frm, "NnsTxtCD").Enabled)
        Assert.Equal("", fncCtl(frm, "NnsTxtNM").Text)
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 未登録のコードは新規になりF12で登録される()
        fncSQL("DELETE FROM hinmoku WHERE cd = 202")
        Dim frm As frmH1239MT = fnc起動()
        subInput(frm, "NnsTxtCD", "202")
        Assert.Equal("新規", fncCtl(frm, "lbl処理区分").Text)
        Assert.Equal("食品", fncCtl(frm, "lblUBUMONNm").Text)
        subInput(frm, "NnsTxtNM", "新規品目")
        subInput(frm, "txtUBUMON", "3")
        Assert.Equal("住居", fncCtl(frm, "lblUBUMONNm").Text)
        subFkey(frm, 12)
        Assert.Equal("　新規登録処理　を実行してもいいですか？　", mlstMsg(0))
        Assert.Equal("新規品目", fnc品目名(202))
        ' tanto and tnmtno are both 1 from the test settings, ubumon is the 3 just typed, pgmid is
        ' the program ID, and setdate is today as yyyyMMdd.
        Assert.Equal("1,1,3,H1239MT," & Format(Now, "yyyyMMdd"), fncSQL( _
            "SELECT concat_ws(',', tanto, tnmtno, ubumon, pgmid, setdate) FROM hinmoku WHERE cd = 202"))
        Assert.Contains("品目 : 202 を新規登録しました。", frm.Controls("CntFP").Controls.Cast(Of Control).Select(Function(c) c.Text))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 変更はF12で名称を書き換える()
        Dim frm As frmH1239MT = fnc起動()
        sub品目作成(203, "旧名称")
        subInput(frm, "NnsTxtCD", "203")
        subInput(frm, "NnsTxtNM", "新名称")
        subFkey(frm, 12)
        Assert.Equal("新名称", fnc品目名(203))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 削除はF8とF12で行が消える()
        Dim frm As frmH1239MT = fnc起動()
        sub品目作成(204, "削除品目")
        subInput(frm, "NnsTxtCD", "204")
        subFkey(frm, 8)
        Assert.Equal("削除", fncCtl(frm, "lbl処理区分").Text)
        subFkey(frm, 12)
        Assert.Null(fnc品目名(204))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 処理区分に合わないコードはメッセージで消され実行しないと書かない()
        Dim frm As frmH1239MT = fnc起動()
        sub品目作成(205, "登録済み")
        fncSQL("DELETE FROM hinmoku WHERE cd = 206")
        ' F6 followed by a registered code, and F7 followed by a missing code, each show a message
        ' and clear the code. The two messages are checked in that order below.
        subFkey(frm, 6)
        subInput(frm, "NnsTxtCD", "205")
        subFkey(frm, 7)
        subInput(frm, "NnsTxtCD", "206")
        Assert.Equal(New String() {"すでに品目は登録済みです。", "品目は未登録です。"}, mlstMsg.ToArray)
        Assert.Equal("", fncCtl(frm, "NnsTxtCD").Text)
        subFkey(frm, 5)
        subInput(frm, "NnsTxtCD", "205")
        subInput(frm, "NnsTxtNM", "書かない")
        ' Answering No to the F12 confirmation must leave the stored name unchanged.
        mintAnswer = DialogResult.No
        subFkey(frm, 12)
        Assert.Equal("登録済み", fnc品目名(205))
        ' Sent as a real key, so it takes the same path as an operator pressing F3.
        subKey("F3")
        subWait()
        Assert.True(fncCtl(frm, "NnsTxtCD").Enabled)
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 変更は有効でない項目を登録済みの値のままにする()
        sub品目作成(207, "レベル外")
        Try
            '   端末・担当者とも Level 2：画面定義の Level 1 の項目は有効でない
            fncSQL("UPDATE tanto SET level = 2 WHERE cd = 1")
            Dim frm As frmH1239MT = fnc起動("Xml端末Level=2")
            subInput(frm, "NnsTxtCD", "207")
            subInput(frm, "NnsTxtNM", "書き換え")
            subFkey(frm, 12)
            Assert.Equal("レベル外,7,1,H1239MT", fncSQL("SELECT concat_ws(',', nm, grup, tnmtno, pgmid) FROM hinmoku WHERE cd = 207"))
            subFkey(frm, 1)
        Finally
            ' Restored in Finally so that a failing assert does not leave level 2 in place for the
            ' other tests.
            fncSQL("UPDATE tanto SET level = 1 WHERE cd = 1")
        End Try
    End Sub

End Class
