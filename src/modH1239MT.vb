Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   機能：品目マスタメンテナンス　共通変数・共有オブジェクト
'---------------------------------------------------------------------------
Public Module modH1239MT

#Region "プログラム情報"

    ''' <summary>
    ''' Holds the program-wide state of the item master maintenance screen: its program ID, the
    ''' shared helper objects and dialogs, the start date and time, and copies of the initial
    ''' settings. The objects are built by field initializers when the module is first used, and the
    ''' test helper rebuilds them whenever gobjCommDB is Nothing. gstrPGMID is the value the tests
    ''' find in hinmoku.pgmid and in the screen header.
    ''' </summary>
    Public gstrPGMID As String = "H1239MT"
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""

#End Region

#Region "共有オブジェクト（Load より先に作る）"

    Public gobjCommDB As clsCommDB.clsCommDB = New clsCommDB.clsCommDB
    Public gobjTanto As clsTANTO = New clsTANTO
    Public gobjSname As clsSNAME.clsSNAME = New clsSNAME.clsSNAME
    ''' <summary>
    ''' This is the only clsHINMOKU instance, so every read and write of the screen shares its
    ''' mudtCLASS(0) slot.
    ''' </summary>
    Public gobjCLASS As clsHINMOKU = New clsHINMOKU
    Public gFrmMs_Get As frmMS_Get = New frmMS_Get
    Public gobjBUMON As clsBUMON = New clsBUMON
    Public gobjPassWord As frmPassWord = New frmPassWord

#End Region

#Region "開始日時"

    ''' <summary>
    ''' Kept apart from the settings copies below, which are filled separately.
    ''' </summary>
    Public gintSTART_Date As Int32
    Public gintSTART_Time As Int32

#End Region

#Region "初期設定の写し"

    Public gintIni会社 As Int32
    Public gintIni店舗 As Int32
    Public gstrIni名称 As String
    Public gintIni端末 As Int32
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Int64
    Public gintInt複数起動 As Int32
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Int32
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Int32
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Int32
    Public gintIni担当Level As Int32
    Public gintIniメンテMode As Int32
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Int32
    Public gintIniPrintNo As Int32
    Public gintIni検索 As Int32
    Public gintIni処理店舗 As Int32
    Public gintIni週開始曜日 As Int32
    Public gstrIniプリンター As String
    Public gintIni合計検証 As Int32

#End Region

End Module
