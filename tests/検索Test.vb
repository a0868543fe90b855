Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   担当者の確認・変更、パスワード、Home キーのマスタ検索
'---------------------------------------------------------------------------
Public Class 検索Test

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor seeds two operators (password
    ''' 1234 and password 0) and two items before every test. ON CONFLICT keeps any rows already
    ''' there. Each test queues its search and password answers before the key or start-up that
    ''' opens those dialogs.
    ''' </summary>
    Public Sub New()
        fncSQL("INSERT INTO tanto VALUES (1, 2, '佐藤　花子', 1234, 1), (1, 3, '鈴木　一郎', 0, 1) ON CONFLICT DO NOTHING")
        fncSQL("INSERT INTO hinmoku (kaisya, cd, nm, ubumon) VALUES (1, 11, 'りんご', 1), (1, 12, 'みかん', 2) ON CONFLICT DO NOTHING")
    End Sub

    Private Function fnc担当者(ByVal frm As Form) As String
        Dim hp As cntHaedPanel.cntHeadPanel = fncCtl(frm, "CntHP")
        ' Header slots 8 and 9 hold the operator's code and name.
        Return hp.mcntHP_NAME(8) & " " & hp.mcntHP_NAME(9)
    End Function

    <Fact>
    Public Sub 起動時に未登録の担当者は検索とパスワードで選ぶ()
        ' Xml担当者=0 makes start-up ask for an operator, so the search choice and the password are
        ' queued beforehand.
        sub選択(2)
        subパスワード("1234")
        Dim frm As frmH1239MT = fnc起動("Xml担当者=0")
        Assert.Equal("2 佐藤　花子", fnc担当者(frm))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 担当者ボタンで検索から担当者を変える()
        Dim frm As frmH1239MT = fnc起動()
        sub選択(3)
        ' F13 is Shift with F1, the operator button.
        subFkey(frm, 13)
        Assert.Equal("3 鈴木　一郎", fnc担当者(frm))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub パスワードが違うと検索に戻りパスワード0の担当者は聞かない()
        sub選択(2)
        ' A wrong password returns to the search, hence the second choice. Operator 3 has password
        ' 0 and is not asked for one.
        subパスワード("999")
        sub選択(3)
        Dim frm As frmH1239MT = fnc起動("Xml担当者=0")
        Assert.Equal(New String() {"パスワードが違います。担当者入力できません"}, mlstMsg.ToArray)
        Assert.Equal("3 鈴木　一郎", fnc担当者(frm))
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 品目コードでHomeを押すと品目検索で選んだ品目が読まれる()
        Dim frm As frmH1239MT = fnc起動()
        fncCtl(frm, "NnsTxtCD").Focus()
        sub選択(12)
        subKey("Home")
        subWait(1500)
        Assert.Equal("みかん", fncCtl(frm, "NnsTxtNM").Text)
        Assert.Equal("変更", fncCtl(frm, "lbl処理区分").Text)
        subFkey(frm, 3)
        subFkey(frm, 1)
    End Sub

    <Fact>
    Public Sub 売上部門でHomeを押すと部門検索で選んだコードと名称が入る()
        fncSQL("DELETE FROM hinmoku WHERE cd = 15")
        Dim frm As frmH1239MT = fnc起動()
        subInput(frm, "NnsTxtCD", "15")
        ' Home in the sales department field opens the department search, which fills in both the
        ' code and its name.
        fncCtl(frm, "txtUBUMON").Focus()
        sub選択(3)
        subKey("Home")
        subWait(1500)
        Assert.Equal("3", fncCtl(frm, "txtUBUMON").Text)
        Assert.Equal("住居", fncCtl(frm, "lblUBUMONNm").Text)
        subFkey(frm, 3)
        subFkey(frm, 1)
    End Sub

End Class
