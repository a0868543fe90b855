Option Strict Off
Option Explicit On

'---------------------------------------------------------------------------
'   機能：品目マスタ（hinmoku）の読込・新規・変更・削除
'---------------------------------------------------------------------------
Public Class clsHINMOKU

#Region "変数"

    ''' <summary>
    ''' Holds one row of the hinmoku table in mudtCLASS(0) and moves it between that slot and the
    ''' database over mcnnMate, which must already be open before any call. fncクラス_get fills the
    ''' slot from the slot's own company and code, while fncClass_Check tests the separate
    ''' mintKaisya and mintCd fields instead. The insert, update and delete methods each pass the
    ''' slot's values to fncクラス_実行, which counts success only when exactly one row changes. An
    ''' update writes the name, group, kana and sales department only where mbln有効 marks that screen
    ''' field as enabled.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB

    Public mintKaisya As Int32
    Public mintCd As Int32
    Public mlngTANTO As Int64
    '   画面の有効項目 3:名称 4:グループ 5:カナ 6:売上部門（False の列は変更しない）
    Public mbln有効() As Boolean

    ''' <summary>
    ''' One row of hinmoku. The date fields hold yyyyMMdd numbers, as the new-item test compares
    ''' setdate with today's date in that form.
    ''' </summary>
    Public Structure udtHINMOKU
        Dim mintKAISYA As Int32
        Dim mintCD As Int32
        Dim mstrNM As String
        Dim mintGRUP As Int32
        Dim mstrKANA As String
        Dim mintUBumon As Int32
        Dim mintSETDATE As Int32
        Dim mintHENDATE As Int32
        Dim mintKOSDATE As Int32
        Dim mintKOSTIME As Int32
        Dim mintTNMTNO As Int32
        Dim mstrPGMID As String
    End Structure
    Public mudtCLASS(0) As udtHINMOKU

#End Region

#Region "subクラス_Clear_All"

    Public Sub subクラス_Clear_All()
        ' ReDim leaves one element with every field at its default, so strings become Nothing and
        ' numbers become zero. mlngTANTO and mbln有効 keep their values.
        ReDim mudtCLASS(0)
        mintKaisya = 0
        mintCd = 0
    End Sub

#End Region

#Region "fncクラス_get / fncClass_Check"

    '***********************************************************************
    '機能      :mudtCLASS(0) の会社・コードで品目を読む
    '
    '返り値    :True  :登録あり
    '          :False :未登録
    '***********************************************************************
    Public Function fncクラス_get() As Boolean
        Using cmd As NpgsqlCommand = fncDbCommand(mcnnMate, _
                "SELECT nm, grup, kana, ubumon, setdate, hendate, kosdate, kostime, tnmtno, pgmid" & _
                " FROM hinmoku WHERE kaisya = @p0 AND cd = @p1", mudtCLASS(0).mintKAISYA, mudtCLASS(0).mintCD)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' When no row matches, mudtCLASS(0) keeps whatever it held before, so the caller
                ' must act on the False.
                If rdr.Read() = False Then
                    Return False
                End If
                With mudtCLASS(0)
                    .mstrNM = rdr(0)
                    .mintGRUP = rdr(1)
                    .mstrKANA = rdr(2)
                    .mintUBumon = rdr(3)
                    .mintSETDATE = rdr(4)
                    .mintHENDATE = rdr(5)
                    .mintKOSDATE = rdr(6)
                    .mintKOSTIME = rdr(7)
                    .mintTNMTNO = rdr(8)
                    .mstrPGMID = rdr(9)
                End With
            End Using
        End Using
        Return True
    End Function

    '   品目 mintKaisya / mintCd があるか
    Public Function fncClass_Check() As Boolean
        Using cmd As NpgsqlCommand = fncDbCommand(mcnnMate, _
                "SELECT count(*) FROM hinmoku WHERE kaisya = @p0 AND cd = @p1", mintKaisya, mintCd)
            ' count(*) comes back as a number, so any matching row gives True. Database errors are
            ' not caught here and reach the caller.
            Return cmd.ExecuteScalar() > 0
        End Using
    End Function

#End Region

#Region "fncクラス_新規 / fncクラス_変更 / fncクラス_削除"

    Public Function fncクラス_新規() As Boolean
        With mudtCLASS(0)
            Return fncクラス_実行( _
                "INSERT INTO hinmoku (kaisya, cd, nm, grup, kana, ubumon, setdate, hendate, kosdate, kostime, tnmtno, tanto, pgmid)" & _
                " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)", _
                .mintKAISYA, .mintCD, .mstrNM, .mintGRUP, .mstrKANA, .mintUBumon, .mintSETDATE, _
                .mintHENDATE, .mintKOSDATE, .mintKOSTIME, .mintTNMTNO, mlngTANTO, .mstrPGMID)
        End With
    End Function

    '   mbln有効 が False の列は登録済みの値のまま
    Public Function fncクラス_変更() As Boolean
        With mudtCLASS(0)
            ' Each flag comes just before its value: mbln有効(3) drives nm, (4) grup, (5) kana and
            ' (6) ubumon, so the array needs at least seven elements. With mbln有効(3) = False, "nm
            ' = CASE WHEN False THEN ... ELSE nm END" keeps the stored name. hendate, kosdate,
            ' kostime, tnmtno, tanto and pgmid are always overwritten, and setdate is never
            ' touched.
            Return fncクラス_実行( _
                "UPDATE hinmoku SET nm = CASE WHEN @p2 THEN @p3 ELSE nm END," & _
                " grup = CASE WHEN @p4 THEN @p5 ELSE grup END, kana = CASE WHEN @p6 THEN @p7 ELSE kana END," & _
                " ubumon = CASE WHEN @p8 THEN @p9 ELSE ubumon END, hendate = @p10, kosdate = @p11," & _
                " kostime = @p12, tnmtno = @p13, tanto = @p14, pgmid = @p15 WHERE kaisya = @p0 AND cd = @p1", _
                .mintKAISYA, .mintCD, mbln有効(3), .mstrNM, mbln有効(4), .mintGRUP, mbln有効(5), .mstrKANA, _
                mbln有効(6), .mintUBumon, .mintHENDATE, .mintKOSDATE, .mintKOSTIME, .mintTNMTNO, mlngTANTO, .mstrPGMID)
        End With
    End Function

    Public Function fncクラス_削除() As Boolean
        Return fncクラス_実行("DELETE FROM hinmoku WHERE kaisya = @p0 AND cd = @p1", _
                             mudtCLASS(0).mintKAISYA, mudtCLASS(0).mintCD)
    End Function

    '   1行を書く SQL を実行する（1行でなければ False）
    Private Function fncクラス_実行(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As Boolean
        Try
            Using cmd As NpgsqlCommand = fncDbCommand(mcnnMate, strSQL, objPrm)
                ' Zero changed rows gives False, as on an update or delete of a missing key. Any
                ' exception from the statement is swallowed and also gives False, so callers
                ' cannot tell the two cases apart.
                Return cmd.ExecuteNonQuery() = 1
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
