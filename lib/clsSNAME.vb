Option Strict Off
Option Explicit On

Namespace clsSNAME

    '---------------------------------------------------------------------------
    '   機能：名称マスタ（この画面は接続先を渡すだけ）
    '---------------------------------------------------------------------------
    Public Class clsSNAME
        ''' <summary>
        ''' The class runs no queries; callers only set the connection and the shared settings
        ''' object.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
    End Class

End Namespace
