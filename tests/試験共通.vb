Option Strict Off
Option Explicit On

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'---------------------------------------------------------------------------
'   試験の共通処理：プログラムの起動・操作、開いたダイアログへの応答、試験DB
'---------------------------------------------------------------------------
Public Module 試験共通

    Public mlstMsg As New List(Of String)               '応答したメッセージの本文
    Public mintAnswer As DialogResult = DialogResult.Yes   'メッセージへの答え
    Public mlstDialog As New Queue(Of Action(Of Form))  'ほかのダイアログを開いた順に操作する
    Private WithEvents mtmrAnswer As New Timer With {.Interval = 200}

    '   プログラムを起動して Shown まで進める（終了で外された共有オブジェクトは作り直す）
    Public Function fnc起動() As frmH1239MT
        If gobjCommDB Is Nothing Then
            gobjCommDB = New clsCommDB.clsCommDB
            gobjTanto = New cls共通処理.clsTANTO
            gobjSname = New clsSNAME.clsSNAME
            gobjCLASS = New clsHINMOKU
            gFrmMs_Get = New cls共通処理.frmMS_Get
            gobjBUMON = New cls共通処理.clsBUMON
        End If
        mlstMsg.Clear()
        mlstDialog.Clear()
        mintAnswer = DialogResult.Yes
        mtmrAnswer.Start()
        Dim frm As New frmH1239MT
        frm.Show()
        frm.Activate()
        subWait()
        Return frm
    End Function

    Public Sub subWait(Optional ByVal intMs As Int32 = 300)
        Dim dtmEnd As Date = Now.AddMilliseconds(intMs)
        Do While Now < dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Sub mtmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrAnswer.Tick
        Dim frm As Form
        For Each frm In Application.OpenForms
            If frm.Modal AndAlso frm.Visible Then
                If frm.GetType.Name = "MessageBoxForm" Then
                    mlstMsg.Add(frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or _
                                Reflection.BindingFlags.Instance).GetValue(frm))
                    frm.DialogResult = mintAnswer
                ElseIf mlstDialog.Count > 0 Then
                    mlstDialog.Dequeue()(frm)
                End If
                Exit For
            End If
        Next
    End Sub

    Public Function fncCtl(ByVal frm As Form, ByVal strName As String) As Control
        Return frm.Controls(strName)
    End Function

    '   テキストボックスに入れて次の項目へ出る
    Public Sub subInput(ByVal frm As Form, ByVal strName As String, ByVal strText As String)
        Dim ctl As Control = fncCtl(frm, strName)
        ctl.Focus()
        subWait(100)
        ctl.Text = strText
        frm.SelectNextControl(ctl, True, True, True, True)
        subWait()
    End Sub

    Public Sub subFkey(ByVal frm As Form, ByVal intKey As Int32)
        CType(fncCtl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).cntFkey_Down_Chk(intKey)
        subWait()
    End Sub

    '   試験DBへの SQL（接続文字列は設定ファイルから）
    Public Function fncSQL(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As Object
        Dim objCommDB As New clsCommDB.clsCommDB With {.mstrPATH = Application.StartupPath}
        objCommDB.pfc共通開始()
        Using cnn As New NpgsqlConnection(objCommDB.Xml初期設定.Xmlオラクル)
            cnn.Open()
            Using cmd As NpgsqlCommand = cls共通処理.fncDbCommand(cnn, strSQL, objPrm)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

End Module
