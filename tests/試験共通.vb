Option Strict Off
Option Explicit On

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'---------------------------------------------------------------------------
'   試験の共通処理：プログラムの起動・操作、開いたダイアログへの応答、試験DB
'---------------------------------------------------------------------------
Public Module 試験共通

    ''' <summary>
    ''' Runs the program inside the test process and answers its modal dialogs from a timer. Message
    ''' boxes are recorded in mlstMsg and answered with mintAnswer, and any other dialog is handed
    ''' to the next action in mlstDialog, so tests queue actions before the key that opens a dialog.
    ''' fnc起動 rewrites the settings file from a cached original and then builds the form. fncSQL
    ''' reaches the database named in the same settings.
    ''' </summary>
    Public mlstMsg As New List(Of String)               '応答したメッセージの本文
    Public mintAnswer As DialogResult = DialogResult.Yes   'メッセージへの答え
    Public mlstDialog As New Queue(Of Action(Of Form))  'ほかのダイアログを開いた順に操作する
    ''' <summary>
    ''' Keeps firing while the program waits inside a modal dialog's message loop, which is how
    ''' dialogs get answered.
    ''' </summary>
    Private WithEvents mtmrAnswer As New Timer With {.Interval = 200}

    Public ReadOnly mstr設定File As String = Application.StartupPath & "\INI\初期設定.xml"
    Public Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private mstr設定Org As String

    '   プログラムを起動して Shown まで進める。設定は元の設定に str設定（"Xml担当者=0;..."）を
    '   変えて書く（Nothing の時は前回の終了で書かれたまま）。起動中のダイアログは先に積んでおく
    Public Function fnc起動(Optional ByVal str設定 As String = "") As frmH1239MT
        ' Read only once, so every run's settings start from the file as it was before any test
        ' changed it.
        If mstr設定Org Is Nothing Then
            mstr設定Org = File.ReadAllText(mstr設定File, Shift_JIS)
        End If
        If str設定 IsNot Nothing Then
            Dim strXml As String = mstr設定Org
            For Each strPair As String In str設定.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim strKV() As String = strPair.Split("="c)
                ' Replaces the text between <key> and the next <. For example, "Xml担当者=0" turns
                ' <Xml担当者>00001< into <Xml担当者>0<.
                strXml = Text.RegularExpressions.Regex.Replace(strXml, "<" & strKV(0) & ">[^<]*<", "<" & strKV(0) & ">" & strKV(1) & "<")
            Next
            File.WriteAllText(mstr設定File, strXml, Shift_JIS)
        End If
        If gobjCommDB Is Nothing Then
            gobjCommDB = New clsCommDB.clsCommDB
            gobjTanto = New cls共通処理.clsTANTO
            gobjSname = New clsSNAME.clsSNAME
            gobjCLASS = New clsHINMOKU
            gFrmMs_Get = New cls共通処理.frmMS_Get
            gobjBUMON = New cls共通処理.clsBUMON
        End If
        mlstMsg.Clear()
        NnsTextBox.NnsTextBox.NnsErrValueSh = False     'プログラムの起動と同じく、前の画面のエラーは持ち越さない
        mintAnswer = DialogResult.Yes
        ' Started before the form is built, so dialogs that open during start-up are answered too.
        mtmrAnswer.Start()
        Dim frm As New frmH1239MT
        frm.Show()
        frm.Activate()
        subWait()
        ' Waits up to 10 s for the queued start-up dialogs to be used up. Any leftovers are then
        ' dropped so they cannot answer a later dialog.
        Dim dtmEnd As Date = Now.AddSeconds(10)
        Do While mlstDialog.Count > 0 And Now < dtmEnd
            subWait(100)
        Loop
        subWait()
        mlstDialog.Clear()
        Return frm
    End Function

    '   検索ダイアログで lngCD の行を選んで Enter
    Public Sub sub選択(ByVal lngCD As Int64)
        mlstDialog.Enqueue(Sub(frm)
                               Dim lst As ListView = frm.Controls.OfType(Of ListView)().First()
                               ' First throws when no row has that code, and the tick handler then
                               ' cancels the dialog.
                               lst.Items.Cast(Of ListViewItem)().First(Function(itm) itm.Text = lngCD.ToString).Selected = True
                               subKey("Return")
                           End Sub)
    End Sub

    '   パスワードダイアログに入れて Enter
    Public Sub subパスワード(ByVal strPassWord As String)
        mlstDialog.Enqueue(Sub(frm)
                               frm.Controls.OfType(Of TextBox)().First().Text = strPassWord
                               subKey("Return")
                           End Sub)
    End Sub

    '   ダイアログの中の ctl（入れ子も）から型 T の項目を探す
    Public Function fnc項目(Of T As Control)(ByVal ctl As Control) As List(Of T)
        ' Searches depth-first, so controls inside panels are found too. Returns an empty list
        ' when nothing matches.
        Dim lst As New List(Of T)
        For Each ctlChild As Control In ctl.Controls
            If TypeOf ctlChild Is T Then
                lst.Add(ctlChild)
            End If
            lst.AddRange(fnc項目(Of T)(ctlChild))
        Next
        Return lst
    End Function

    '   ダイアログのボタン（表示文字 strText）を押す（ダイアログの処理はタイマーの外で行う）
    Public Sub subClick(ByVal frm As Form, ByVal strText As String)
        Dim btn As Button = fnc項目(Of Button)(frm).First(Function(b) b.Text = strText)
        ' PerformClick runs later on the form's message loop, after this tick handler has
        ' returned.
        frm.BeginInvoke(New MethodInvoker(Sub() btn.PerformClick()))
    End Sub

    '   X のキー入力（人の操作と同じ経路）
    Public Sub subKey(ByVal strKey As String)
        ' xdotool types into whichever X window has focus, so the intended window must be active.
        ' Waiting for the process to exit ensures the key has been sent before returning.
        Process.Start("xdotool", "key " & strKey).WaitForExit()
    End Sub

    ''' <summary>
    ''' Pumps the message loop while waiting, so the form keeps handling input and the timer keeps
    ''' firing.
    ''' </summary>
    Public Sub subWait(Optional ByVal intMs As Int32 = 300)
        Dim dtmEnd As Date = Now.AddMilliseconds(intMs)
        Do While Now < dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Sub mtmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrAnswer.Tick
        Dim frmTop As Form = Nothing            '一番上のダイアログ
        For Each frm As Form In Application.OpenForms
            ' Keeps the last modal, visible form in the OpenForms list as the top dialog.
            If frm.Modal AndAlso frm.Visible Then
                frmTop = frm
            End If
        Next
        If frmTop Is Nothing Then
        ElseIf frmTop.GetType.Name = "MessageBoxForm" Then
            mlstMsg.Add(frmTop.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or _
                        Reflection.BindingFlags.Instance).GetValue(frmTop))
            ' Setting DialogResult closes the message box with the chosen answer.
            frmTop.DialogResult = mintAnswer
        ElseIf mlstDialog.Count > 0 Then
            Try
                ' Each action is dequeued before it runs. An action that throws is therefore used
                ' up, and its dialog is cancelled.
                mlstDialog.Dequeue()(frmTop)
            Catch ex As Exception
                frmTop.DialogResult = DialogResult.Cancel
            End Try
        End If
    End Sub

    Public Function fncCtl(ByVal frm As Form, ByVal strName As String) As Control
        ' Looks only at the form's direct children, so a control inside a panel gives Nothing.
        Return frm.Controls(strName)
    End Function

    '   テキストボックスに入れて次の項目へ出る
    Public Sub subInput(ByVal frm As Form, ByVal strName As String, ByVal strText As String)
        Dim ctl As Control = fncCtl(frm, strName)
        ctl.Focus()
        subWait(100)
        ctl.Text = strText
        ' Moving focus to the next control triggers the field's leave checks, just as pressing Tab
        ' would.
        frm.SelectNextControl(ctl, True, True, True, True)
        subWait()
    End Sub

    Public Sub subFkey(ByVal frm As Form, ByVal intKey As Int32)
        ' Goes through the panel's key check, so a key that is not enabled on the current screen
        ' does nothing.
        CType(fncCtl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).cntFkey_Down_Chk(intKey)
        subWait()
    End Sub

    '   試験DBへの SQL（接続文字列は設定ファイルから）
    Public Function fncSQL(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As Object
        ' Reads the settings afresh and opens a new connection on every call. The result is the
        ' first column of the first row, or Nothing when there is no row.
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
