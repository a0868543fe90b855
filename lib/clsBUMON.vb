Option Strict Off
Option Explicit On

Namespace cls共通処理

    '---------------------------------------------------------------------------
    '   機能：売上部門マスタ
    '---------------------------------------------------------------------------
    Public Class clsBUMON

        ''' <summary>
        ''' Must be open before fncBumon_Check is called.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB

        Public mintKaisya As Int32
        Public mintCd As Int32
        Public mstrBumon_Name As String = ""

        '***********************************************************************
        '機能      :売上部門（会社 mintKaisya、コード mintCd）の名称を読む
        '
        '返り値    :True  :登録あり
        '          :False :未登録
        '***********************************************************************
        Public Function fncBumon_Check() As Boolean
            Using cmd As NpgsqlCommand = fncDbCommand(mcnnMate, _
                    "SELECT nm FROM ubumon WHERE kaisya = @p0 AND cd = @p1", mintKaisya, mintCd)
                ' ExecuteScalar gives Nothing when no row matches, so after a miss the name is
                ' Nothing rather than "".
                mstrBumon_Name = cmd.ExecuteScalar()
            End Using
            ' True exactly when the query found a row for this company and code.
            Return mstrBumon_Name IsNot Nothing
        End Function

    End Class

End Namespace
