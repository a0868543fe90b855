' Maintains item master records through one form. The user enters an item code, and the form looks
' it up through the shared object gobjCLASS. Depending on the current processing mode, it then
' loads the record for change or delete, or prepares a blank record for a new entry, and F12
' writes the insert, update or delete. Load opens the database and copies settings into globals.
' Shown then builds the header and function-key panels, reads the XML screen definition into
' mudt項目Data, lays out and enables fields from it, and verifies the staff member. Shared flags
' steer this focus-driven flow: mblnChk_Cancel makes the code box's LostFocus skip its lookup
' while dialogs or programmatic focus moves run, and mblnFkeyUse holds which function keys are
' active in each state.
Option Strict Off
Option Explicit On

Imports System.Text.Encoding
Imports System.Drawing
Imports System.Math
Imports System.IO
Imports cntFkeyPanel
Imports cntHaedPanel
Imports H1239MT.modH1239MT
Imports NnsTextBox
Imports clsCommDB
Imports clsSNAME
Imports cls共通処理

''' <summary>
''' Per-screen state such as the mode, focus flags and parsed field definitions lives here, while
''' the settings and shared helper objects are the g-prefixed globals wired up in Load.
''' </summary>
Public Class frmH1239MT
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------
    '   機能：品目マスタメンテナンス
    '
    '   名称：品目マスタメンテナンス Ver 1.0
    '
    '---------------------------------------------------------------------------

#Region "定数"

    ''' <summary>
    ''' Processing modes held in mint処理区分. 出力 colours the screen for output, while 印字 and 設定 have no
    ''' case in sub処理区分画面設定, so selecting them would leave its colours as they were.
    ''' </summary>
    Private Const フリー As Int32 = 0
    Private Const 新規 As Int32 = 1
    Private Const 変更 As Int32 = 2
    Private Const 削除 As Int32 = 3
    Private Const 出力 As Int32 = 4
    Private Const 印字 As Int32 = 5
    Private Const 設定 As Int32 = 6

    ''' <summary>
    ''' Function-key numbers as delivered by the panel's cntFkey_Down event. KeyDown maps F1..F24 to
    ''' 1..24 by subtracting 111 from the key code, so F12 (key code 123) arrives as 12 = F実行. Keys
    ''' 13 and 17 lie past F12 and carry the panel captions "F1 " and "F5 ".
    ''' </summary>
    Private Const F終了 As Int32 = 1
    Private Const F中止 As Int32 = 3
    Private Const Fフリー As Int32 = 5
    Private Const F新規 As Int32 = 6
    Private Const F変更 As Int32 = 7
    Private Const F削除 As Int32 = 8
    Private Const F出力 As Int32 = 9
    Private Const F検索 As Int32 = 11
    Private Const F実行 As Int32 = 12
    Private Const F担当 As Int32 = 13
    Private Const F設定 As Int32 = 17

    ''' <summary>
    ''' Upper index for the field arrays. cntTextBox uses slots 2..6, mbln有効 is resized to 0..6, and
    ''' the output form's field flags are set for 1..6.
    ''' </summary>
    Private Const MAX_項目 As Int32 = 6      '項目数 -1

#End Region

#Region "フォームレベル変数"

    ''' <summary>
    ''' Relative path, appended either to the system directory or to the application path in
    ''' subXml_画面定義_Read.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\H1239MT_品目ﾏｽﾀﾒﾝﾃ.xml"

    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The screen definition XML is read with this encoding rather than the StreamReader default.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    '   Xml画面定義
    Structure XmlData
        ''' <summary>
        ''' Each member except Xml名称 is one comma-separated field definition of 14 values, which
        ''' sub各項目定義変換処理 splits into a 項目 entry. Xml名称 is deserialized but not parsed here.
        ''' </summary>
        Dim Xml名称 As String           'タイトル             
        Dim XmlCD As String             '***コード
        Dim XmlNM As String             '***名
        Dim XmlGRUP As String           '***コード
        Dim XmlKANA As String        '項目名（カナ）           
        Dim XmlUBUMON As String         '売上部門
    End Structure
    Private mXml画面定義 As XmlData = Nothing

    ''' <summary>
    ''' Built once for the XmlData type and reused when the definition file is read.
    ''' </summary>
    Private serializer As System.Xml.Serialization.XmlSerializer = _
                New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    'フォームレベルデータ
    Private mudt項目Data() As 項目
    ''' <summary>
    ''' Per-field enable flags, rebuilt by sub画面項目セット処理 and handed to gobjCLASS. The result for
    ''' definition entry n lands in slot n+1, so entry 2 (the name) fills slot 3.
    ''' </summary>
    Private mbln有効() As Boolean

    ''' <summary>
    ''' Enabled state per function-key number, indexed by the F-key constants. Init_FuncPanel
    ''' replaces this array with the panel's own, and subFkey_Function pushes it back to the panel
    ''' after each state change.
    ''' </summary>
    Private mblnFkeyUse(24) As Boolean

    '   画面項目検証用
    Private cntTextBox(MAX_項目) As NnsTextBox.NnsTextBox

    '*****検索MODE
    Private mint処理区分 As Int32        '0:フリー、1:新規、2:変更、3:削除

    '   Check処理用
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of each code or staff check and cleared again once the value is
    ''' accepted.
    ''' </summary>
    Private mblnERR_On As Boolean

    'Focus制御
    Private mconCONTROL As Control = New Control

    ''' <summary>
    ''' True only for the duration of an Up-arrow focus move. If that move leaves the code box,
    ''' suCLASS_Get continues backward instead of forward.
    ''' </summary>
    Private mblnFlgUpKey As Boolean
    ''' <summary>
    ''' Item code from the last lookup. Execution checks and writes this value, not the code box
    ''' text.
    ''' </summary>
    Private mintCD As Int32

    Private mintLastControl As Int32

#End Region

#Region "      Sub Main"

    '------------------------------------------------------------------------------
    '
    '      Main
    '
    '------------------------------------------------------------------------------
    <STAThread()> _
    Public Shared Sub Main()

        ' Runs the default instance of this form, so My.Forms.frmH1239MT and the running window
        ' are the same object.
        Application.Run(My.Forms.frmH1239MT)

    End Sub

#End Region

#Region "      frmMT1223_Load"

    '------------------------------------------------------------------------------
    '
    '      frmZMT1223_Load
    '
    '------------------------------------------------------------------------------
    Private Sub frmH1239MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Writes the current staff number (five digits, e.g. 42 becomes "00042"), its level and
        ' the last CSV write path back into the settings before the common shutdown call.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        ' The connection shared by all helper objects is closed here, and the global references
        ' are released afterwards.
        gobjCommDB.mcnnMate.Close()
        '外部共有オブジェクト解放処理

        gobjCommDB = Nothing
        gobjTanto = Nothing
        gobjSname = Nothing
        gobjCLASS = Nothing
        gFrmMs_Get = Nothing
        gobjBUMON = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the form before display. It sets up the text box array and handlers, the printer
    ''' label and the field-definition array, then runs the common start and the database connection
    ''' that every later lookup depends on. The connection and gobjCommDB are handed to each helper
    ''' object, and the XML settings are copied into globals.
    ''' </summary>
    Private Sub frmMT1223_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Shown in header slot 2 by Init_HeadPanel.
        gstrVER = "Ver " & Me.ProductVersion

        ' Without a control box there is no close button; F1 calls Me.Close.
        Me.ControlBox = False
        Me.Text = " "

        '   ｻｲｽﾞ変更不可
        Me.SizeGripStyle = SizeGripStyle.Hide
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

        'Nns複数TextBoxｺﾝﾄﾛｰﾙ 処理
        Set_NnsTextToArray()

        'ﾌﾟﾘﾝﾀｰ情報ｾｯﾄ
        Me.lblPrinter.Text = fncCheckPrinter("NON")

        ' Slots 0..6. Entry 0 only gets mintHome = 14, entries 1..5 come from the XML definitions,
        ' and slot 6 keeps default values. The array must exist before any focus or key handler
        ' indexes it by control Tag.
        ReDim mudt項目Data(6)

        '   開始処理
        gstrAPL_PATH = Application.StartupPath
        ' Both paths are set before the common start call that follows.
        gobjCommDB.mstrPATH = Application.StartupPath
        '   開始・DB接続に失敗した時は画面を破棄して終了する（FormClosed の設定書き戻しは通らない）
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            Me.Dispose()
            End
        End If

        'DB Open
        If gobjCommDB.pfcDBOpen() = False Then
            MsgBox("データベースに接続できませんでした。強制終了いたします。")
            Me.Dispose()
            End
        End If

        'DB接続先を渡す
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjCLASS.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gobjBUMON.mcnnMate = gobjCommDB.mcnnMate

        gobjTanto.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjCLASS.mobjcommDB = gobjCommDB
        gFrmMs_Get.mobjCmn = gobjCommDB
        gobjBUMON.mobjcommDB = gobjCommDB

        ' Start date and time are captured once. New and changed records are stamped with these
        ' session-start values, not with the time of the write.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Every setting is copied into globals, but FormClosed writes back only the staff number,
        ' the staff level and the last CSV write path.
        With gobjCommDB
            gintIni会社 = .Xml初期設定.Xml会社
            gintIni店舗 = .Xml初期設定.Xml店舗
            gstrIni名称 = .Xml初期設定.Xml名称
            gintIni端末 = .Xml初期設定.Xml端末
            gstrIni端末名称 = .Xml初期設定.Xml端末名称
            glngIni担当者 = .Xml初期設定.Xml担当者
            gintInt複数起動 = .Xml初期設定.Xml複数起動
            gstrIniオラクル = .Xml初期設定.Xmlオラクル
            gstrIniCSV_READ_PATH = .Xml初期設定.XmlCSV_READ_PATH
            gstrIniCSV_READ_PATHLast = .Xml初期設定.XmlCSV_READ_PATHLast
            gintIniCSV_READ_Last = .Xml初期設定.XmlCSV_READ_Last
            gstrIniCSV_WRITE_PATH = .Xml初期設定.XmlCSV_WRITE_PATH
            gstrIniCSV_WRITE_PATHLast = .Xml初期設定.XmlCSV_WRITE_PATHLast
            gintIniCSV_WRITE_Last = .Xml初期設定.XmlCSV_WRITE_Last
            gstrIniEXCEL_PATH = .Xml初期設定.XmlEXCEL_PATH
            gstrIniPDF_PATH = .Xml初期設定.XmlPDF_PATH
            gstrIniLOG_PATH = .Xml初期設定.XmlLOG_PATH
            gstrIniLOG = .Xml初期設定.XmlLOG
            gintIni端末Level = .Xml初期設定.Xml端末Level
            gintIni担当Level = .Xml初期設定.Xml担当Level
            gintIniメンテMode = .Xml初期設定.XmlメンテMode
            gblnIni実行chk = .Xml初期設定.Xml実行チェック
            gintIniSuperPassWord = .Xml初期設定.XmlSuperPassWord
            gintIniPrintNo = .Xml初期設定.XmlPrintNo
            gintIni検索 = .Xml初期設定.Xml検索
            gintIni処理店舗 = .Xml初期設定.Xml処理店舗
            gintIni週開始曜日 = .Xml初期設定.Xml週開始曜日
            gstrIniプリンター = .Xml初期設定.Xmlプリンター
            gintIni合計検証 = .Xml初期設定.Xml合計検証
        End With

    End Sub

    ''' <summary>
    ''' Order matters here. The panels come first, then the screen reset and the XML read, which
    ''' sets entry 0 to the staff-lookup master. Only then does the staff check run, because its
    ''' failure path opens that lookup through entry 0.
    ''' </summary>
    Private Sub frmMT1223_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        '   ﾍｯﾄﾞパネル初期化処理
        Init_HeadPanel()

        '   Funcパネル初期化処理
        Init_FuncPanel(mblnFkeyUse)

        '   画面項目初期化
        sub画面初期化()
        '処理区分
        mint処理区分 = フリー
        'Focus制御
        mconCONTROL = NnsTxtCD
        sub処理区分画面設定()

        subXml_画面定義_Read()

        mblnChk_Cancel = False
        mblnERR_On = False
        ' First check uses the staff number still in the header. Passing False skips the password
        ' prompt, and mblnChk_Cancel was cleared just above so the check actually runs.
        subTANTO_Get(False)
        '       初期表示画面の表示
        CntHP.mcntHP_NAME(8) = glngIni担当者


        ' Loops while the header staff number is zero or negative. Each pass checks again, and a
        ' failed check reopens the staff lookup, so cancelling that lookup repeats it.
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop

        ' Shows panel page 1 and refreshes the header before focusing the code box.
        CntFP.cntsubFP_Disp(1)
        CntHP.mcntHP_Disp()
        NnsTxtCD.Enabled = True
        NnsTxtCD.Focus()

    End Sub

#End Region

#Region "画面初期表示　Sub"

    ''' <summary>
    ''' Verifies the staff number in header slot 8 against the staff master. With blnCheck False, a
    ''' registered number is accepted at once. With True, a nonzero stored password must match the
    ''' one entered in gobjPassWord; otherwise the staff lookup is reopened. An unregistered number
    ''' writes 担当者未登録 into slot 9 and reopens the lookup. When mblnChk_Cancel is set nothing is
    ''' checked, and the flag is cleared on exit in every case.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        Dim lngTANTO As Int64
        Dim blnTant As Boolean

        mblnERR_On = True
        '   キャンセルの場合は照合しない
        If mblnChk_Cancel = False Then

            lngTANTO = CntHP.mcntHP_NAME(8)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO
            blnTant = gobjTanto.fncTANTO_Check()

            If blnTant = True Then
                If blnCheck = False Then
                    subTANTO_OK(lngTANTO)
                Else
                    ' A stored password of 0 skips the password dialog.
                    If gobjTanto.mintPassWord = 0 Then
                        subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else
                            MsgBox("パスワードが違います。担当者入力できません")
                            mblnERR_On = True

                            ' Index 0 resolves to master 14, so this reopens the staff lookup. A
                            ' choice made there calls back into this method with blnCheck True.
                            sb検索ByMasterGet(0)

                        End If
                    End If
                End If
            Else
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                sb検索ByMasterGet(0)


            End If
        End If

        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub


    ''' <summary>
    ''' Accepts the staff member. It updates header slots 8 and 9 and the globals saved on close,
    ''' then reruns the field layout, because field enabling compares definition levels with
    ''' gintIni担当Level.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Int64)

        CntHP.mcntHP_NAME(8) = lngTANTO
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False              '   ﾑｰﾄﾞｷｬｯｼｭ

        If NnsTxtCD.Enabled = True Then
            NnsTxtCD.Focus()
        Else
            ' When the code box is disabled during editing, focus goes to the control after it.
            Me.SelectNextControl(NnsTxtCD, True, True, True, True)
        End If
        sub画面項目セット処理()
    End Sub

#End Region

#Region "CntFP_cntFkey_Down　処理"

    '***********************************************************************
    '機能      :Fキーによる処理の分岐
    '
    '返り値    :True  :実行成功
    '          :False :実行失敗
    '
    '機能説明  :Fキーにより処理を振り分ける
    '          :
    '
    '備考      :
    '
    '***********************************************************************
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' Mode keys only change mint処理区分 and the colours; fields are not cleared. The mode then
        ' decides what the next code lookup does: for example, F8 followed by a registered code
        ' loads that record for deletion.
        If e = F終了 Then
            '   終了ボタンが押された時の処理
            '   終了メッセージを出力してからプログラムを終了する
            Me.Close()

        ElseIf e = F中止 Then
            '   中止ボタンが押された時の処理
            sub画面初期化()

        ElseIf e = Fフリー Then
            mint処理区分 = フリー
            sub処理区分画面設定()

        ElseIf e = F新規 Then
            mint処理区分 = 新規
            sub処理区分画面設定()

        ElseIf e = F変更 Then
            mint処理区分 = 変更
            sub処理区分画面設定()

        ElseIf e = F削除 Then
            mint処理区分 = 削除
            sub処理区分画面設定()

        ElseIf e = F出力 Then
            mint処理区分 = 出力
            sub処理区分画面設定()
            ' Output mode opens the item output form in mode 1, and nothing is written back into
            ' the code box.
            sb検索ByCLASS_Out(1)

        ElseIf e = F検索 Then
            ' Search uses mode 0, in which a chosen code is returned into the code box.
            sb検索ByCLASS_Out(0)

        ElseIf e = F実行 Then    '   実行
            If NnsTextBox.NnsTextBox.NnsErrValueSh = True Then
                'エラーになっているコントロールがある場合はどこかに
                'フォーカスを移さないと無限ループになる、Control変数は使わないというご指導
                Me.SelectNextControl(CntFP, True, True, True, True)
            Else
                sub実行処理()
            End If

        ElseIf e = F担当 Then
            ' Set so the code box's LostFocus, fired when the staff lookup takes focus, skips its
            ' lookup. Index 0 resolves to master 14, the staff lookup.
            mblnChk_Cancel = True   'KeyPreview='True' を参照
            subHome_Key_Down(0)           '担当者

        ElseIf e = F設定 Then
            ' The settings dialog is modal; the panel is redrawn once it closes.
            Dim Frm_set As FrmH1239MT_設定 = New FrmH1239MT_設定
            Frm_set.ShowDialog()
            Frm_set = Nothing
            CntFP.cntsubFP_Disp(1)

        End If

        e = 0
    End Sub

#End Region

#Region "sub画面初期化"

    ''' <summary>
    ''' Returns the screen to its entry state. It clears all fields, enables every function key
    ''' except F12, reapplies the preset mode and focuses the enabled code box. Runs after F3 and
    ''' after every execution attempt that reaches the write stage.
    ''' </summary>
    Private Sub sub画面初期化()
        NnsTxtCD.Text = ""
        NnsTxtNM.Text = ""
        NnsTxtGRUP.Text = ""
        txtKANA.Text = ""
        Me.txtUBUMON.Text = ""
        Me.lblUBUMONNm.Text = ""

        lblCDコメント.Text = ""

        mblnFkeyUse(F終了) = True
        mblnFkeyUse(F中止) = True
        mblnFkeyUse(Fフリー) = True
        mblnFkeyUse(F新規) = True
        mblnFkeyUse(F変更) = True
        mblnFkeyUse(F削除) = True
        mblnFkeyUse(F出力) = True
        mblnFkeyUse(F検索) = True
        mblnFkeyUse(F担当) = True
        mblnFkeyUse(F設定) = True
        ' F12 stays off until a lookup has loaded or prepared a record.
        mblnFkeyUse(F実行) = False
        subFkey_Function()
        '処理区分
        If gintIniメンテMode < 3 Then       '0:フリー,1:新規,2:変更
            mint処理区分 = gintIniメンテMode
            sub処理区分画面設定()
        End If

        ' Brackets the focus move so any code-box LostFocus it triggers skips the lookup.
        mblnChk_Cancel = True
        NnsTxtCD.Enabled = True
        NnsTxtCD.Focus()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Opens the item output/search form on master 23, with every field flag 1..MAX_項目 switched on
    ''' and a code range of 0..9999. In mode 0 a selected code is written into the code box and
    ''' focus moves on; in mode 1 only the dialog runs.
    ''' </summary>
    Private Sub sb検索ByCLASS_Out(ByVal intMode As Int32)
        Dim intマスタ As Integer
        Dim i As Int32

        Dim Frm As New FrmHINMOKU_Out.mFrmHINMOKU_OUT
        intマスタ = 23
        With Frm
            .mcnnMate = gobjCommDB.mcnnMate
            .mintInMode = intMode
            .mintInMaster = intマスタ
            For i = 1 To MAX_項目         '   mblnIn有効()配列は1から使用。　0は使わない(しきたり)
                .mblnIn有効(i) = True
            Next
            .mintInKaisya = gintIni会社

            .mblnInCond1_Flag = True            '条件あり
            .mlngInCond1_From = 0
            .mlngInCond1_To = 9999
            .mcnnMate = gobjCommDB.mcnnMate
        End With

        ' Set before the modal dialog so focus changes around it do not trigger the code lookup.
        mblnChk_Cancel = True           'キャンセル
        Frm.ShowDialog()
        Me.Refresh()
        If intMode = 0 And Frm.mblnOutFlag Then
            NnsTxtCD.Text = Frm.mlngOutCD.ToString
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
        Frm = Nothing
    End Sub

    ''' <summary>
    ''' Opens the shared master lookup gFrmMs_Get for the master named by entry intTag's mintHome: 5
    ''' sales department, 14 staff, 23 item. Both filter conditions are cleared first so settings
    ''' from a previous call do not carry over, and only master 23 gets a code range. The chosen
    ''' code is routed by master: a department fills txtUBUMON and its name, a staff member goes
    ''' through the password check, and an item goes into the code box.
    ''' </summary>
    Private Sub sb検索ByMasterGet(ByVal intTag As Int32)
        Dim intマスタ As Integer
        intマスタ = mudt項目Data(intTag).mintHome
        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mintInMaster = intマスタ
            .mintInKaisya = gintIni会社

            mblnChk_Cancel = True           'mblnChk_Cancel = True　＝　KeyPreview='True' 

            Select Case .mintInMaster
                Case 23
                    '品目
                    .mblnInCond1_Flag = True            '条件あり
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                    .mstrInCond1_Name = "品目:"
                Case 5
            End Select
            ' Height example: condition 1 alone gives 500 and both conditions give 525. With no
            ' condition, the height from the previous call is kept.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 500 + 25
                End If
            End If
            .ShowDialog()

            If .mblnOutFlag = True Then
                Select Case .mintInMaster
                    Case 5
                        '売上部門
                        Me.txtUBUMON.Text = Format(.mlngOutCD, "0")
                        Me.lblUBUMONNm.Text = .mstrOutNM
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 14
                        '担当者
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        ' A staff member chosen here always goes through the password path, unlike
                        ' the initial check in Shown.
                        subTANTO_Get(True)
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        subFkey_Function()
                        NnsTxtCD.Focus()

                    Case 23
                        '品目
                        NnsTxtCD.Text = .mlngOutCD.ToString
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
            Else
                ' A cancelled staff lookup still redraws the function keys so they match
                ' mblnFkeyUse.
                If intマスタ = 14 Then
                    subFkey_Function()
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Colours the form and the mode label for mint処理区分; the last Text assignment in each case is
    ''' the one shown. It then refocuses mconCONTROL, which the Leave handler keeps pointing at the
    ''' form's active control, so a mode change does not move the cursor.
    ''' </summary>
    Private Sub sub処理区分画面設定()

        Select Case mint処理区分
            Case フリー                    '0:フリー、1:新規、2:変更、3:削除
                Me.BackColor = gcolBフリー
                lbl処理区分.ForeColor = gcolFフリー
                lbl処理区分.Text = gstrフリー処理
            Case 新規
                Me.BackColor = gcolB新規
                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF新規
                lbl処理区分.Text = gstr新規処理
            Case 変更
                Me.BackColor = gcolB変更
                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理
            Case 削除
                Me.BackColor = gcolB削除
                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理
            Case 出力
                Me.BackColor = gcolB印字
                lbl処理区分.Text = gstr印字処理
                lbl処理区分.ForeColor = gcolF印字
                lbl処理区分.Text = gstr印字処理

        End Select
        mconCONTROL.Focus()
    End Sub


#End Region

#Region "Keyプレビュー処理"

    Private Sub frmH1239MT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.ShiftKey Then
            ' While Shift is held the panel shows its second page, and KeyUp restores page 1.
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            'F1～F24
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        ElseIf e.KeyCode = Keys.Home Then
            Dim intTag As Int32
            ' A control with no Tag converts to 0, which selects entry 0 (master 14).
            ' subHome_Key_Down then opens the staff lookup.
            intTag = CInt(Me.ActiveControl.Tag)
            ' Fields whose definition has mintHome 0 ignore Home.
            If mudt項目Data(intTag).mintHome > 0 Then
                subHome_Key_Down(intTag)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            ' Read by suCLASS_Get if this move leaves the code box, and cleared right afterwards.
            mblnFlgUpKey = True
            Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
            mblnFlgUpKey = False
        ElseIf e.KeyCode = Keys.Down Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        ElseIf e.KeyCode = Keys.Prior Then
            ' Page Up jumps to the code box, or to the control after it when the box is disabled
            ' during editing.
            If NnsTxtCD.Enabled = True Then
                NnsTxtCD.Focus()
            Else
                Me.SelectNextControl(NnsTxtCD, True, True, True, True)
            End If
        ElseIf e.KeyCode = Keys.Next Then
            ' Page Down moves backward from the code box with wrapping, which lands on the last
            ' tab stop.
            Me.SelectNextControl(NnsTxtCD, False, True, True, True)
        End If

    End Sub

    Private Sub Frm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    ''' <summary>
    ''' Home lookup dispatch. The item code (23) uses the output-form search when gintIni検索 is 1 and
    ''' the master lookup otherwise. Department (5) and staff (14) always use the master lookup, and
    ''' any other value does nothing.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Int32)

        'Home key for Master_Get
        Dim intマスタ As Integer

        intマスタ = mudt項目Data(intTag).mintHome

        Select Case intマスタ
            Case 23

                If gintIni検索 = 1 Then             '    gintIni検索 = 0:検索１   gintIni検索 = 1:検索2
                    sb検索ByCLASS_Out(0)
                Else
                    sb検索ByMasterGet(intTag)
                End If

            Case 5, 14
                sb検索ByMasterGet(intTag)
        End Select

    End Sub

#End Region

#Region "     Fキーのセット"

    ''' <summary>
    ''' Pushes the current flags to the panel and redraws page 1; called after every change to
    ''' mblnFkeyUse.
    ''' </summary>
    Private Sub subFkey_Function()
        CntFP.mcntFPintF_FUNC = mblnFkeyUse
        CntFP.cntsubFP_Disp(1)
    End Sub

#End Region

#Region "     Textボックス　GotFocus/LostFocus"

    ''' <summary>
    ''' Attached in Set_NnsTextToArray. The sender's Tag, set from the definition's mintTag, indexes
    ''' mudt項目Data to show that field's memo in lblMemo1.
    ''' </summary>
    Private Sub subTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim intTag As Int32
        intTag = CType(CType(sender, NnsTextBox.NnsTextBox).Tag, Int32)
        mintLastControl = intTag

        lblMemo1.Text = mudt項目Data(intTag).mstrMemo1

        Dim b As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)

        If b.Name = "NnsTxtNM1" Or b.Name = "NnsTxtNM2" Then
            b.SelectionStart = b.Text.Length
        End If

    End Sub

    ''' <summary>
    ''' Stores the form's active control, which sub処理区分画面設定 refocuses after a mode change.
    ''' </summary>
    Private Sub subTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        lblMemo1.Text = ""


        mconCONTROL = Me.ActiveControl     'Mainで使用する

    End Sub

#End Region

#Region "NnsTxtCD_LostFocus　処理"

    ''' <summary>
    ''' Every departure from the code box runs the lookup, including programmatic focus moves,
    ''' unless mblnChk_Cancel is set.
    ''' </summary>
    Private Sub NnsTxtCD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NnsTxtCD.LostFocus
        subMAIN()   ' Mainにする時Compilerが、何かMainに代わるものを要求する
    End Sub

    '---------- ----------
    Private Sub subMAIN()
        suCLASS_Get(True)
    End Sub

    ''' <summary>
    ''' Looks up the entered item code and hands over to the Get or Noget branch. It is skipped
    ''' entirely when mblnChk_Cancel is set or the box reports an input error. Hyphens are removed
    ''' before conversion, so "12-34" becomes 1234. On a hit, focus moves forward (backward after
    ''' Up). On a miss, focus moves only when ERR_OK is True and otherwise stays in the box.
    ''' </summary>
    Private Sub suCLASS_Get(ByVal ERR_OK As Boolean)
        Dim blnCLASS As Boolean
        Dim intCLASS As Int32

        mblnERR_On = True                                       '   'LostFucusﾆｴﾝｽﾄ  関連

        '   LostFucus起因かKey_treviewによる起因か、エラー事項なので処理中断
        If Not (mblnChk_Cancel Or NnsTxtCD.NnsErrValue) Then

            ' An empty box keeps focus in the code field and clears the cancel flag before
            ' leaving, so the final reset is not reached.
            If NnsTxtCD.Text = "" Then          '   LostFucusﾆｴﾝｽﾄ  関連
                NnsTxtCD.Focus()                '    
                mblnERR_On = True               '                                    関連
                mblnChk_Cancel = False
                Exit Sub
            End If
            If NnsTxtCD.Text = Nothing Then          '   LostFucusﾆｴﾝｽﾄ  関連
                NnsTxtCD.Focus()                '    
                mblnERR_On = True               '                                    関連
            Else

                intCLASS = Replace(Trim(NnsTxtCD.Text), "-", "")


                gobjCLASS.subクラス_Clear_All()
                gobjCLASS.mudtCLASS(0).mintKAISYA = gintIni会社
                gobjCLASS.mudtCLASS(0).mintCD = intCLASS
                blnCLASS = gobjCLASS.fncクラス_get()

                ' Stored whatever the lookup result, since execution later uses this value.
                mintCD = intCLASS

                '品目がすでに登録されているかをチェック。　クラスのある場合の処理へ進む
                If blnCLASS = True Then
                    subCLASS判定_Get(intCLASS)
                    lblCDコメント.Text = ""

                    mblnERR_On = False                 ' 自:現在の位置(移動元位置)
                    '   -----------------------------
                    '   KeyUp以外であればCURRENTを削
                    '   -----------------------------
                    Me.SelectNextControl(NnsTxtCD, Not mblnFlgUpKey, True, True, True)
                    If mblnFlgUpKey Then
                        mblnFlgUpKey = False
                    End If
                Else
                    ' Set ahead of the Noget branch, which overwrites it in both of its outcomes.
                    lblCDコメント.Text = "品目 未登録"          '  重複処理に使用するため、先行して記述する。

                    '品目がすでに登録されているかをチェック。　クラスのない場合の処理へ進む
                    subCLASS判定_Noget(intCLASS)

                    'テキストボックス内すべてを選択
                    NnsTxtCD.SelectAll()

                    If ERR_OK = True Then
                        mblnERR_On = False                 ' 自:現在の位置(移動元位置)
                        '   -----------------------------
                        '   KeyUp以外であればCURRENTを削
                        '   -----------------------------
                        Me.SelectNextControl(NnsTxtCD, Not mblnFlgUpKey, True, True, True)
                        If mblnFlgUpKey Then
                            mblnFlgUpKey = False
                        End If
                    Else                            'キーボードからが呼ばれ(分岐)
                        NnsTxtCD.Focus()
                        mblnERR_On = True
                    End If
                End If
            End If
        End If

        mblnChk_Cancel = False             ''''' 2012,10.16
    End Sub

    '***********************************************************************
    '機能      :
    '
    '返り値    :True  :
    '          :False :
    '
    '機能説明  :
    '          :
    '
    '備考      :
    '
    '***********************************************************************
    Private Sub subCLASS判定_Get(ByVal intCLASS As Int32)

        'フリーと変更と削除の時
        If mint処理区分 = フリー Or mint処理区分 = 変更 Or mint処理区分 = 削除 Then

            ' A found code is accepted in Free, Change and Delete modes. The record held in
            ' gobjCLASS.mudtCLASS(0) is copied into the fields and Free turns into Change. Only
            ' F3, F7, F8 and F12 stay enabled, so the user can still switch between change and
            ' delete. In New or Output mode the same code is rejected as already registered and
            ' all fields are cleared.
            NnsTxtNM.Text = RTrim(gobjCLASS.mudtCLASS(0).mstrNM)
            NnsTxtGRUP.Text = gobjCLASS.mudtCLASS(0).mintGRUP
            txtKANA.Text = gobjCLASS.mudtCLASS(0).mstrKANA

            Me.txtUBUMON.Text = Format(gobjCLASS.mudtCLASS(0).mintUBumon, "0")   '売上部門
            ' The department name comes back empty when the department check fails.
            Me.lblUBUMONNm.Text = FncBUMON_Get(gobjCLASS.mudtCLASS(0).mintUBumon)

            lblCDコメント.Text = ""

            If mint処理区分 = フリー Then
                mint処理区分 = 変更                    '    変更へ
            End If

            sub処理区分画面設定()

            mblnFkeyUse(F中止) = True
            mblnFkeyUse(F変更) = True
            mblnFkeyUse(F削除) = True
            mblnFkeyUse(F実行) = True

            mblnFkeyUse(F終了) = False
            mblnFkeyUse(Fフリー) = False
            mblnFkeyUse(F新規) = False
            mblnFkeyUse(F出力) = False
            mblnFkeyUse(F検索) = False
            mblnFkeyUse(F設定) = False
            mblnFkeyUse(F担当) = False


            subFkey_Function()

            mblnERR_On = False              '    

            ' Focus moves to the name field before the code box is disabled below.
            NnsTxtNM.Focus()                '''            区分の間に必須フィールドがある

            NnsTxtCD.Enabled = False
            CntFP.mcntFPstrMsg = ""
            '   -------------------------------------------------
            CntFP.cntsubFP_Disp(5)
            '   -------------------------------------------------

        Else

            lblCDコメント.Text = intCLASS & " は登録済みです。"          '  重複処理に使用するため、先行して記述する。
            Call MsgBox("すでに品目は登録済みです。", , "注意")
            mblnERR_On = True
            NnsTxtCD.Text = ""
            NnsTxtNM.Text = ""
            NnsTxtGRUP.Text = ""
            txtKANA.Text = ""

            Me.txtUBUMON.Text = ""
            Me.lblUBUMONNm.Text = ""

            NnsTxtCD.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Handles a code that is not in the master. In Free or New mode the form switches to New and
    ''' fills the fields from each definition's mstrNewSet default, leaving only F3 and F12 enabled.
    ''' In Change or Delete mode the code is rejected and the fields cleared.
    ''' </summary>
    Private Sub subCLASS判定_Noget(ByVal intCLASS As Int32)

        '新規、変更、削除の処理ボタンを判別
        If mint処理区分 = フリー Or mint処理区分 = 新規 Then      '--2010,12,22

            lblCDコメント.Text = ""              '  重複処理に使用するため、先行して記述する。

            mint処理区分 = 新規       '    new区分

            ' Defaults come from definition entries 2..5. For example, an mstrNewSet of " 01 " on
            ' entry 5 puts "01" into the department box, and Val then gives 1 for the name lookup.
            NnsTxtNM.Text = Trim(mudt項目Data(2).mstrNewSet)
            NnsTxtGRUP.Text = Trim(mudt項目Data(3).mstrNewSet)
            txtKANA.Text = Trim(mudt項目Data(4).mstrNewSet)

            Me.txtUBUMON.Text = Trim(mudt項目Data(5).mstrNewSet) '"01" 売上部門
            Me.lblUBUMONNm.Text = FncBUMON_Get(Val(txtUBUMON.Text))   '売上部門名

            sub処理区分画面設定()

            mblnFkeyUse(F中止) = True
            mblnFkeyUse(F実行) = True

            mblnFkeyUse(F終了) = False
            mblnFkeyUse(Fフリー) = False
            mblnFkeyUse(F新規) = False
            mblnFkeyUse(F変更) = False
            mblnFkeyUse(F削除) = False
            mblnFkeyUse(F出力) = False
            mblnFkeyUse(F検索) = False
            mblnFkeyUse(F担当) = False
            mblnFkeyUse(F設定) = False


            mblnERR_On = False             '   カーソル変更制御・・・＝＝＝フリー・・新規

            NnsTxtCD.Enabled = False

            subFkey_Function()
            NnsTxtCD.Focus()

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        Else
            lblCDコメント.Text = intCLASS & " は未登録です。"          '  重複処理に使用するため、先行して記述する。
            Call MsgBox("品目は未登録です。", , "注意")
            mblnERR_On = True
            NnsTxtCD.Text = ""
            NnsTxtNM.Text = ""
            NnsTxtGRUP.Text = ""
            txtKANA.Text = ""

            Me.txtUBUMON.Text = ""
            Me.lblUBUMONNm.Text = ""

            NnsTxtCD.Focus()
        End If
    End Sub
#End Region

#Region "     部門TEXT_Leave処理"

    ''' <summary>
    ''' Returns the department name for intCD in the current company, or an empty string when the
    ''' check fails.
    ''' </summary>
    Private Function FncBUMON_Get(ByVal intCD As Integer) As String
        Dim strNM As String = ""
        With gobjBUMON
            .mintKaisya = gintIni会社
            .mintCd = intCD
            If .fncBumon_Check() = True Then
                strNM = .mstrBumon_Name
            End If
        End With
        Return strNM
    End Function

    Private Sub txtUBUMON_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUBUMON.LostFocus
        ' Val reads leading digits, so "" gives 0 and "12a" gives 12.
        Me.lblUBUMONNm.Text = FncBUMON_Get(Val(txtUBUMON.Text))
    End Sub
#End Region

#Region "Set_NnsTextToArray　Sub.  複数TextBoxｺﾝﾄﾛｰﾙ 処理"

    ''' <summary>
    ''' Registers the five input boxes in slots 2..6 and attaches the shared GotFocus and Leave
    ''' handlers; slots 0 and 1 stay empty. Load calls it before any box can receive focus.
    ''' </summary>
    Private Sub Set_NnsTextToArray()

        'Nns複数TextBoxｺﾝﾄﾛｰﾙ 処理

        cntTextBox(2) = Me.NnsTxtCD
        cntTextBox(3) = Me.NnsTxtNM
        cntTextBox(4) = Me.NnsTxtGRUP
        cntTextBox(5) = Me.txtKANA
        cntTextBox(6) = Me.txtUBUMON

        Dim intI As Integer
        For intI = 2 To MAX_項目
            AddHandler cntTextBox(intI).Leave, New EventHandler(AddressOf subTextBox_Leave)
            AddHandler cntTextBox(intI).GotFocus, New EventHandler(AddressOf subTextBox_GotFocus)
        Next
    End Sub

#End Region

#Region "Init_HeadPanel　Sub. ﾍｯﾄﾞ初期化処理"
    'ﾍｯﾄﾞ初期化処理
    Private Sub Init_HeadPanel()

        ' Header slots 0..8 hold the title, program id and version, then the store, terminal and
        ' staff label/value pairs. Slot 9 receives the staff name from subTANTO_OK.
        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = "品目マスタメンテナンス"
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = gstrVER

            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗

            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末

            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者

            With Me
                .lblPrnTitle.BorderStyle = BorderStyle.None
                .lblPrinter.BorderStyle = BorderStyle.None
                .lbl処理区分.BorderStyle = BorderStyle.None

            End With
            .mcntHP_Disp()
        End With

    End Sub
#End Region

#Region "Init_FuncPanel　Sub."

    '   Funcパネル初期化処理
    Private Sub Init_FuncPanel(ByRef blnFkeyUse() As Boolean)

        With CntFP
            .mcntFP_Init()

            ' Slot 0 is switched on alongside the key entries.
            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black

            ' The 0 and 1 values here act as the starting off/on flags like the True/False
            ' entries: F3 and F11 start off and F5 starts on.
            .mcntFPintF_FUNC(F中止) = 0
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(Fフリー) = 1
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = "フリー"
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー

            .mcntFPintF_FUNC(F新規) = True
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規

            .mcntFPintF_FUNC(F変更) = True
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更

            .mcntFPintF_FUNC(F削除) = True
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除

            .mcntFPintF_FUNC(F出力) = True
            .mcntFPstrL_NAME(F出力) = "F9"
            .mcntFPstrB_NAME(F出力) = "出力"
            .mcntFPcolBColor(F出力) = gcolB印字
            .mcntFPcolFColor(F出力) = gcolF印字

            .mcntFPintF_FUNC(F検索) = 0
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black

            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen


            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black

            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black


            ' Because the parameter is ByRef, the caller's mblnFkeyUse field is replaced by the
            ' panel's flag array, carrying the starting values set above.
            blnFkeyUse = .mcntFPintF_FUNC
            .cntsubFP_Disp(1)
        End With

    End Sub
#End Region

#Region "subXml_画面定義_Read　Sub."

    ''' <summary>
    ''' Chooses the definition file. For system type 1 the copy in the system directory is
    ''' preferred, falling back to the application path when it does not exist; otherwise only the
    ''' application path is used. After deserializing, it parses the definitions and lays out the
    ''' screen. A deserialization failure shows "ERR" and leaves the designed layout untouched.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        ' ファイル読込み用オブジェクト
        Dim mstrmReader As System.IO.StreamReader
        mstrmReader = New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
        ' XMLから読み込む
        Try
            ' Under Option Strict Off the Object result converts to XmlData implicitly.
            mXml画面定義 = serializer.Deserialize(mstrmReader)
            mstrmReader.Close()
            ' Parsing must come before layout, which reads the parsed entries.
            subXml_to_項目Data()                        '  Xml to 項目Data
            sub画面項目セット処理()

        Catch ex As Exception
            '' FileがClosesされていなかったときのため System.IO.File変数mastrmReader.Close()
            mstrmReader.Close()
            MsgBox("ERR")
            Exit Sub
        End Try

    End Sub
#End Region

#Region "subXml_to_項目Data　Sub."

    ''' <summary>
    ''' Entry 0 is fixed to master 14, so Home on a control with Tag 0, and F13, open the staff
    ''' lookup. Entries 1..5 come from the code, name, group, kana and department definitions, in
    ''' that order.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        With mudt項目Data(0)
            .mintHome = 14
        End With
        Dim strData() As String
        Dim intI As Int32

        strData = Split(mXml画面定義.XmlCD, ",")
        intI = 1
        Call sub各項目定義変換処理(strData, intI)

        strData = Split(mXml画面定義.XmlNM, ",")
        intI = 2
        Call sub各項目定義変換処理(strData, intI)

        strData = Split(mXml画面定義.XmlGRUP, ",")
        intI = 3
        Call sub各項目定義変換処理(strData, intI)

        strData = Split(mXml画面定義.XmlKANA, ",")
        intI = 4
        Call sub各項目定義変換処理(strData, intI)

        strData = Split(mXml画面定義.XmlUBUMON, ",")
        intI = 5
        Call sub各項目定義変換処理(strData, intI)

    End Sub

    ''' <summary>
    ''' Splits one definition into its 14 positions (0..13); a string with fewer than 14 values
    ''' raises IndexOutOfRangeException. Numeric positions convert implicitly. For example,
    ''' "品目コード,1,1,40,10,100,200,0,1,1,23,,memo," gives name 品目コード, level 1, tag 1, top 40,
    ''' positions 10/100/200/0, tab index 1, tab stop 1, Home master 23, an empty default and memo
    ''' "memo".
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With mudt項目Data(intI)
            '       表示文字
            .mstrName = Trim(strData(0))
            '       Level
            .mintLevel = strData(1)
            '       Tag
            .mintTag = strData(2)
            '       Line
            .mintLine = strData(3)
            '       表示位置１
            .mintPos1 = strData(4)
            '       表示位置２
            .mintPos2 = strData(5)
            '       表示位置３　コメント
            .mintPos3 = strData(6)
            '       表示位置４　
            .mintPos4 = strData(7)
            '       Index
            .mintIndex = strData(8)
            '       Enterｷｰ　cntactive
            .mintTabStop = strData(9)
            '       Homeｷｰ　ｶｰｿﾙ制御
            .mintHome = strData(10)
            '両画面システム                        '   
            .mstrNewSet = strData(11)  ' NewSet"マスターData"    clsMain  項目Data()の値である 
            ' Memo1 is shown in lblMemo1 whenever the field gets focus.
            .mstrMemo1 = strData(12)
            .mstrMemo2 = strData(13)
        End With

    End Sub

#End Region

#Region "sub画面項目セット処理　Sub.     画面項目初期化"

    ''' <summary>
    ''' Positions labels and boxes from entries 1..5: Top comes from mintLine, and Left from
    ''' mintPos1 for labels, mintPos2 for boxes and mintPos3 for comment labels. Tab order, Tag and
    ''' tab stop are set from the same entries. Reruns after every staff change, since the enable
    ''' flags depend on gintIni担当Level.
    ''' </summary>
    Private Sub sub画面項目セット処理()
        ReDim mbln有効(MAX_項目)

        '品目コード *** ========================================
        '-----------------------------------------------------


        Dim intII As Int32          '   総合汎用配列ｱﾄﾞﾚｽｲﾝﾃﾞｯｸｽ
        intII = 1
        With Me.lblCD
            .Text = mudt項目Data(intII).mstrName
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos1
            .TextAlign = ContentAlignment.MiddleRight
            .BorderStyle = BorderStyle.Fixed3D

        End With
        With Me.NnsTxtCD
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos2
            .TabIndex = mudt項目Data(intII).mintIndex
            ' GotFocus and Home read this Tag as an index into mudt項目Data, so a tag of 1 points
            ' back at this entry.
            .Tag = mudt項目Data(intII).mintTag
            .TabStop = mudt項目Data(intII).mintTabStop
            .TextAlign = HorizontalAlignment.Right   'これで右詰
        End With

        With Me.lblCDコメント
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos3
            .BorderStyle = BorderStyle.Fixed3D
        End With

        '品目名（漢字） *** ========================================
        '-----------------------------------------------------
        intII = 2
        With Me.lblNM
            .Text = mudt項目Data(intII).mstrName
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        '   IME modeは入力なのでFocusが入ると変更になる
        '品目名（漢字） ***
        With Me.NnsTxtNM
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos2
            .TabIndex = mudt項目Data(intII).mintIndex
            .Tag = mudt項目Data(intII).mintTag
            .TabStop = mudt項目Data(intII).mintTabStop
            '
            .ImeMode = ImeMode.HangulFull  '   漢字

        End With
        ' A field is enabled when its level is positive and at least equal to the terminal level
        ' or the staff level. For example, level 2 with terminal level 3 and staff level 1 passes
        ' on the staff comparison, while level 0 never passes.
        If mudt項目Data(intII).mintLevel > 0 _
            AndAlso (mudt項目Data(intII).mintLevel >= gintIni端末Level _
            Or mudt項目Data(intII).mintLevel >= gintIni担当Level) Then
            '   ﾛｰﾏ字

            mbln有効(3) = True
        Else
            mbln有効(3) = False
        End If
        '品目グループコード*** ========================================
        '-----------------------------------------------------
        intII = 3
        With Me.lblGRUP
            .Text = mudt項目Data(intII).mstrName
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        With Me.NnsTxtGRUP
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos2
            .TabIndex = mudt項目Data(intII).mintIndex
            .Tag = mudt項目Data(intII).mintTag
            .TabStop = mudt項目Data(intII).mintTabStop

        End With
        If mudt項目Data(intII).mintLevel > 0 _
            AndAlso (mudt項目Data(intII).mintLevel >= gintIni端末Level _
            Or mudt項目Data(intII).mintLevel >= gintIni担当Level) Then
            '   ﾛｰﾏ字

            mbln有効(4) = True
        Else
            mbln有効(4) = False
        End If
        '品目名(カナ)*** =====================================
        intII = 4
        With Me.lblKANA
            .Text = mudt項目Data(intII).mstrName
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        With Me.txtKANA
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos2
            .TabIndex = mudt項目Data(intII).mintIndex
            .Tag = mudt項目Data(intII).mintTag
            .TabStop = mudt項目Data(intII).mintTabStop

        End With

        If mudt項目Data(intII).mintLevel > 0 _
            AndAlso (mudt項目Data(intII).mintLevel >= gintIni端末Level _
            Or mudt項目Data(intII).mintLevel >= gintIni担当Level) Then
            '   ﾛｰﾏ字
            mbln有効(5) = True
        Else
            mbln有効(5) = False
        End If
        '売上部門*** ========================================
        '-----------------------------------------------------
        intII = 5
        With Me.lblUBUMON
            .Text = mudt項目Data(intII).mstrName
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos1
            .BorderStyle = BorderStyle.Fixed3D
        End With

        With Me.txtUBUMON
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos2
            .TabIndex = mudt項目Data(intII).mintIndex
            .Tag = mudt項目Data(intII).mintTag
            .TabStop = mudt項目Data(intII).mintTabStop
        End With
        With Me.lblUBUMONNm
            .Top = mudt項目Data(intII).mintLine
            .Left = mudt項目Data(intII).mintPos3
            .BorderStyle = BorderStyle.Fixed3D
        End With
        ' Visibility is only switched on here; a failing check leaves Visible as it was.
        mbln有効(6) = False
        If mudt項目Data(intII).mintLevel > 0 _
            AndAlso (mudt項目Data(intII).mintLevel >= gintIni端末Level _
            Or mudt項目Data(intII).mintLevel >= gintIni担当Level) Then
            mbln有効(6) = True
            '売上部門Label分
            Me.lblUBUMON.Visible = True
            Me.txtUBUMON.Visible = True
            Me.lblUBUMONNm.Visible = True
            '------------------------
        End If

        '   検証用
        gobjCLASS.mbln有効 = mbln有効


    End Sub
#End Region

#Region "sub実行処理　Sub.     実行処理"

    ''' <summary>
    ''' Runs F12. It applies the basic input check, asks for confirmation when gblnIni実行chk is set,
    ''' then re-reads the master to catch changes made elsewhere since the lookup. New requires the
    ''' code to be still absent; Change and Delete require it to be still present. The result is
    ''' reported in the panel or a message box, and the screen is reset afterwards.
    ''' </summary>
    Private Sub sub実行処理()

        Dim blnCC As Boolean
        Dim DialogResult As System.Windows.Forms.DialogResult = Nothing
        Dim strMSG As String = ""
        Dim lngCLASS As Int32

        '   エラーでない場合登録可能
        '   チェック処理
        '-----------------------------------------------------------
        '   新規,変更,削除処理Check
        blnCC = fnc実行CHK()
        If blnCC = False Then

            Exit Sub

        End If

        '   処理の確認
        '-----------------------------------------------------------
        '実行確認　する場合は下行の　　gblnIni実行chk　と変更する。

        If gblnIni実行chk = True Then
            If mint処理区分 = 新規 Then
                strMSG = "　新規登録処理　を実行してもいいですか？　"      '   ＜　新規
            ElseIf mint処理区分 = 変更 Then
                strMSG = "　変更登録処理　を実行してもいいですか？　"      '   ＜　変更
            ElseIf mint処理区分 = 削除 Then
                strMSG = "　削除処理　を実行してもいいですか？　"      '   ＜　削除
            End If
            'MessageBoxの表示、ボタンがクリックされたらDialogResult列挙体の値が返される
            DialogResult = MessageBox.Show(strMSG, "確認", MessageBoxButtons.YesNo)


            '何が選択されたか調べる
            If DialogResult = System.Windows.Forms.DialogResult.No Then
                '「いいえ」が選択された時
                '終了処理
                '   Mono はメッセージの後にフォーカスを戻さないので、元の項目に戻す
                Me.Activate()
                Me.ActiveControl.Focus()
                Exit Sub
            End If
        End If
        ' The code comes from the last lookup (mintCD), not from the box, which is disabled during
        ' editing.
        lngCLASS = mintCD

        With gobjCLASS
            .mintKaisya = gintIni会社
            .mintCd = lngCLASS

            ' Fresh existence check, independent of the lookup that loaded the screen.
            blnCC = .fncClass_Check()
        End With

        '新規の初期化データとの比較
        If mint処理区分 = 新規 Then
            If blnCC = True Then

                MsgBox("すでに登録されています。" & vbNewLine & vbNewLine & _
                       "メンテナンス中に他で登録されたと思われます。" _
                       , , "警告")
                blnCC = False
            Else

                blnCC = fnc新規登録処理()
            End If

            '変更、削除処理
        Else
            If blnCC = False Then

                MsgBox("まだ登録されていません。" & vbNewLine & vbNewLine & _
                       "メンテナンス中に他で削除されたと思われます。" _
                       , , "警告")
                blnCC = False

            Else

                '   変更、削除処理 

                If mint処理区分 = 変更 Then
                    blnCC = fnc変更処理()
                Else
                    blnCC = fnc削除処理()
                End If

            End If
        End If

        '   処理後のAction
        If blnCC = True Then
            If mint処理区分 = 新規 Then
                CntFP.mcntFPstrMsg = "品目 : " & lngCLASS & " を新規登録しました。"
            ElseIf mint処理区分 = 変更 Then
                CntFP.mcntFPstrMsg = "品目 : " & lngCLASS & " を変更登録しました。"
            ElseIf mint処理区分 = 削除 Then
                CntFP.mcntFPstrMsg = "品目 : " & lngCLASS & " を削除しました。"
            End If
            CntFP.cntsubFP_Disp(5)
        Else
            ' One message covers failures of all three operations, including the two cases
            ' detected by the fresh check above.
            MsgBox("品目 : " & lngCLASS & " の登録(削除)に失敗しました。")
        End If

        ' Runs whether the write succeeded or failed, so a failed edit is discarded.
        sub画面初期化()      '実行後処理を行う

    End Sub

    '***********************************************************************
    '機能      :
    '
    '返り値    :True  :
    '          :False :
    '
    '機能説明  :
    '          :
    '
    '備考      :
    '
    '***********************************************************************
    Private Function fnc実行CHK() As Boolean

        '   新規、変更、削除処理
        If Trim(NnsTxtCD.Text) = "" Then
            ' Exit Function returns the default False, which stops execution when the code is
            ' blank.
            Exit Function
        End If

        '   新規、変更、削除処理
        If NnsTxtNM.Text = "" Then
        End If
        ' An empty group is written back as 0, so the new and change paths convert a number.
        If NnsTxtGRUP.Text = "" Then
            NnsTxtGRUP.Text = 0

        End If
        Return True

    End Function


    '***********************************************************************
    '機能      :新規登録処理
    '
    '返り値    :True  :
    '          :False :
    '
    '機能説明  :
    '          :
    '
    '備考      :
    '
    '***********************************************************************
    Private Function fnc新規登録処理() As Boolean

        ' Clears the shared record before filling it so no values from the earlier lookup remain.
        ' Only the creation date is stamped, using the session start date.
        gobjCLASS.subクラス_Clear_All()
        gobjCLASS.mlngTANTO = glngIni担当者
        With gobjCLASS.mudtCLASS(0)
            gobjCLASS.mintKaisya = gintIni会社
            .mintKAISYA = gintIni会社
            .mintCD = mintCD
            .mstrNM = Trim(NnsTxtNM.Text)
            ' Converted implicitly; fnc実行CHK has already turned an empty group into 0.
            .mintGRUP = NnsTxtGRUP.Text
            .mstrKANA = Trim(txtKANA.Text)
            ' Val turns "01" into 1 and an empty box into 0.
            .mintUBumon = Val(txtUBUMON.Text)     '""部門コード　仮数字(="01")
            .mintSETDATE = gintSTART_Date
            .mintTNMTNO = gintIni端末
            .mstrPGMID = gstrPGMID
        End With
        Return gobjCLASS.fncクラス_新規()
    End Function
    '***********************************************************************
    '機能      :変更登録処理
    '
    '返り値    :True  :
    '          :False :
    '
    '機能説明  :
    '          :
    '
    '備考      :
    '
    '***********************************************************************
    Private Function fnc変更処理() As Boolean

        ' Fills record 0 without clearing it first. The change and correction dates and the
        ' correction time are stamped with the session-start values captured in Load.
        gobjCLASS.mlngTANTO = glngIni担当者
        With gobjCLASS.mudtCLASS(0)
            gobjCLASS.mintKaisya = gintIni会社
            .mintKAISYA = gintIni会社
            .mintCD = mintCD

            .mstrNM = Trim(NnsTxtNM.Text)
            .mintGRUP = CType(Trim(NnsTxtGRUP.Text), Int32)
            .mstrKANA = Trim(txtKANA.Text)
            .mintUBumon = Val(txtUBUMON.Text)    ''"売上部門　仮01  "
            .mintHENDATE = gintSTART_Date
            .mintKOSDATE = gintSTART_Date
            .mintKOSTIME = gintSTART_Time
            .mintTNMTNO = gintIni端末
            .mstrPGMID = gstrPGMID

        End With


        Return gobjCLASS.fncクラス_変更()


    End Function
    '***********************************************************************
    '機能      :削除登録処理
    '
    '返り値    :True  :
    '          :False :
    '
    '機能説明  :
    '          :
    '
    '***********************************************************************
    Private Function fnc削除処理() As Boolean

        gobjCLASS.mlngTANTO = glngIni担当者

        ' After clearing, only company, code and program id are filled before the delete call.
        gobjCLASS.subクラス_Clear_All()

        With gobjCLASS.mudtCLASS(0)
            .mintKAISYA = gintIni会社
            .mintCD = mintCD
            .mstrPGMID = gstrPGMID
        End With


        Return gobjCLASS.fncクラス_削除()

    End Function

#End Region

End Class
