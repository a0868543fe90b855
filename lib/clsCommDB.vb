Option Strict Off
Option Explicit On

Namespace clsCommDB

    '---------------------------------------------------------------------------
    '   機能：共通設定ファイルの読込・書込、DB接続、サーバー日付
    '---------------------------------------------------------------------------
    Public Class clsCommDB

#Region "変数"

        ''' <summary>
        ''' Used as a prefix for "\INI\初期設定.xml", so it is expected without a trailing separator.
        ''' </summary>
        Public mstrPATH As String               'プログラムのフォルダ
        Public gintSYS_TYPE As Int32            '1:mstrSYSTEM_DIR を先に見る
        Public mstrSYSTEM_DIR As String
        ''' <summary>
        ''' Created and opened by pfcDBOpen; pfcGetSysdate needs it open.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        ''' <summary>
        ''' The server returns text, which is converted to an integer here. For the time, "093005"
        ''' becomes 93005, so the leading zero is lost.
        ''' </summary>
        Public mintSYSDATE As Int32             'yyyymmdd
        Public mintSYSDATE_Time As Int32        'hhmmss

        Private mstr初期設定_File As String = "\INI\初期設定.xml"
        ''' <summary>
        ''' Kept so psb共通終了 writes back to the same file that pfc共通開始 read.
        ''' </summary>
        Private mstrXml初期設定_File As String
        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        '   Xml初期設定
        Public Structure XmlINI
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String           'DB接続文字列
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String         '0:フリー,1:新規,2:変更,3:そのまま
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String               '0:マスタ検索,1:品目検索画面
            Dim Xml処理店舗 As String
            Dim Xml週開始曜日 As String
            Dim Xmlプリンター As String
            Dim Xml合計検証 As String
        End Structure
        ''' <summary>
        ''' Filled by pfc共通開始, read by pfcDBOpen, and written back by psb共通終了.
        ''' </summary>
        Public Xml初期設定 As XmlINI

        Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlINI))

#End Region

#Region "pfc共通開始"

        '***********************************************************************
        '機能      :共通設定ファイル（INI\初期設定.xml）を Xml初期設定 に読む
        '
        '返り値    :True  :成功
        '          :False :失敗
        '***********************************************************************
        Public Function pfc共通開始() As Boolean
            ' Type 1 prefers the system folder and falls back to the program folder when the file
            ' is missing there. Any other type uses only the program folder.
            If gintSYS_TYPE = 1 Then
                mstrXml初期設定_File = mstrSYSTEM_DIR & mstr初期設定_File
                If File.Exists(mstrXml初期設定_File) = False Then
                    mstrXml初期設定_File = mstrPATH & mstr初期設定_File
                End If
            Else
                mstrXml初期設定_File = mstrPATH & mstr初期設定_File
            End If
            ' Any read or parse error returns False and leaves Xml初期設定 as it was.
            Try
                Using mstrmReader As New StreamReader(mstrXml初期設定_File, Shift_JIS)
                    Xml初期設定 = serializer.Deserialize(mstrmReader)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "pfcDBOpen"

        '***********************************************************************
        '機能      :Xmlオラクル の接続文字列で mcnnMate を開く
        '***********************************************************************
        Public Function pfcDBOpen() As Boolean
            Try
                ' Must come after pfc共通開始, since the connection string is taken from Xml初期設定.
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "pfcGetSysdate"

        '***********************************************************************
        '機能      :サーバーの日付・時刻を mintSYSDATE / mintSYSDATE_Time に読む
        '***********************************************************************
        Public Function pfcGetSysdate() As Boolean
            Try
                ' Takes the date and time from the database server's now(), not the local clock.
                ' Both values come from the same statement.
                Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
                    Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                        ' A SELECT with no FROM returns exactly one row, so the result of Read is
                        ' not checked.
                        rdr.Read()
                        mintSYSDATE = rdr.GetString(0)
                        mintSYSDATE_Time = rdr.GetString(1)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "psb共通終了"

        '***********************************************************************
        '機能      :Xml初期設定 を読んだファイルへ書き戻す
        '***********************************************************************
        Public Sub psb共通終了()
            ' Overwrites the whole file. The path is set only in pfc共通開始, so this must run after
            ' it.
            Using mstrmWriter As New StreamWriter(mstrXml初期設定_File, False, Shift_JIS)
                serializer.Serialize(mstrmWriter, Xml初期設定)
            End Using
        End Sub

#End Region

    End Class

End Namespace
