Option Strict Off
Option Explicit On

Namespace cls共通処理

    '---------------------------------------------------------------------------
    '   機能：担当者マスタ
    '---------------------------------------------------------------------------
    Public Class clsTANTO

        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB

        Public mintKAISYA As Int32
        Public mlngCD As Int64
        Public mstrTANTO_Name As String = ""
        Public mintPassWord As Int32
        Public mintLevel As Int32

        '***********************************************************************
        '機能      :担当者（会社 mintKAISYA、コード mlngCD）を読む
        '
        '返り値    :True  :登録あり
        '          :False :未登録
        '***********************************************************************
        Public Function fncTANTO_Check() As Boolean
            ' The outputs are cleared first so a miss leaves an empty name and zeros, not the
            ' previous person's values.
            mstrTANTO_Name = ""
            mintPassWord = 0
            mintLevel = 0
            Using cmd As NpgsqlCommand = fncDbCommand(mcnnMate, _
                    "SELECT nm, password, level FROM tanto WHERE kaisya = @p0 AND cd = @p1", mintKAISYA, mlngCD)
                Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                    If rdr.Read() = False Then
                        ' Returning inside both Using blocks still disposes the reader and the
                        ' command.
                        Return False
                    End If
                    ' Columns are read by position in the SELECT order: name as text, then
                    ' password and level as integers.
                    mstrTANTO_Name = rdr.GetString(0)
                    mintPassWord = rdr.GetInt32(1)
                    mintLevel = rdr.GetInt32(2)
                End Using
            End Using
            ' Reached only when a row was read, so the three fields belong to this company and
            ' code.
            Return True
        End Function

    End Class

End Namespace
