Option Strict Off
Option Explicit On

Namespace cls共通処理

    '---------------------------------------------------------------------------
    '   機能：マスタ検索（5:売上部門、14:担当者、23:品目）
    '         Enter・ダブルクリックで選択、Esc で取消
    '---------------------------------------------------------------------------
    Public Class frmMS_Get
        Inherits Form

#Region "変数"

        Public mcnnMate As NpgsqlConnection
        Public mobjCmn As clsCommDB.clsCommDB

        ''' <summary>
        ''' Only 5, 14 and 23 select a table in subMaster_Read.
        ''' </summary>
        Public mintInMaster As Int32
        Public mintInKaisya As Int32
        ''' <summary>
        ''' Two independent inclusive code ranges; both must hold when both flags are True. The
        ''' names are used only in the label text.
        ''' </summary>
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Int64
        Public mlngInCond1_To As Int64
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Int64
        Public mlngInCond2_To As Int64

        ''' <summary>
        ''' Set to True only by a pick; code and name are meaningful only then.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Int64
        Public mstrOutNM As String = ""

        Private mlblCond As New Label
        ''' <summary>
        ''' Two columns, matching "cd, nm" in the SELECT.
        ''' </summary>
        Private mlstMaster As ListView = fncListView_Make("コード", "名称")

#End Region

#Region "New"

        Public Sub New()
            Me.Text = "マスタ検索"
            Me.Width = 420
            Me.Height = 500
            ' KeyPreview lets OnKeyDown see Enter and Esc while the list has focus.
            Me.KeyPreview = True
            Me.StartPosition = FormStartPosition.CenterParent
            mlblCond.Dock = DockStyle.Top
            Me.Controls.Add(mlstMaster)
            Me.Controls.Add(mlblCond)
            AddHandler mlstMaster.DoubleClick, AddressOf subMaster_Select
        End Sub

        '   表示のたびに読み直す
        Public Shadows Function ShowDialog() As DialogResult
            ' Resetting and re-reading on every show lets changed conditions take effect on a
            ' reused instance.
            mblnOutFlag = False
            subMaster_Read()
            Return fncShowDialog(Me)
        End Function

#End Region

#Region "一覧の読込"

        Private Sub subMaster_Read()
            Dim strTable As String = ""
            ' The table name is concatenated into the SQL because parameters cannot stand for a
            ' table name; it comes only from these fixed strings.
            Select Case mintInMaster
                Case 5
                    strTable = "ubumon"             '売上部門
                Case 14
                    strTable = "tanto"              '担当者
                Case 23
                    strTable = "hinmoku"            '品目
            End Select
            mlblCond.Text = ""
            If mblnInCond1_Flag Then
                ' A range named コード from 100 to 199 shows as "コード 100 ～ 199".
                mlblCond.Text = mstrInCond1_Name & " " & mlngInCond1_From & " ～ " & mlngInCond1_To
            End If
            If mblnInCond2_Flag Then
                mlblCond.Text &= "   " & mstrInCond2_Name & " " & mlngInCond2_From & " ～ " & mlngInCond2_To
            End If
            ' Height 0 hides the label when no condition is set.
            mlblCond.Height = IIf(mlblCond.Text = "", 0, 25)

            subListView_Read(mlstMaster, fncDbCommand(mcnnMate, _
                    "SELECT cd, nm FROM " & strTable & " WHERE kaisya = @p0" & _
                    " AND (NOT @p1 OR cd BETWEEN @p2 AND @p3) AND (NOT @p4 OR cd BETWEEN @p5 AND @p6) ORDER BY cd", _
                    mintInKaisya, mblnInCond1_Flag, mlngInCond1_From, mlngInCond1_To, _
                    mblnInCond2_Flag, mlngInCond2_From, mlngInCond2_To))
        End Sub

#End Region

#Region "選択・取消"

        Private Sub subMaster_Select(ByVal sender As Object, ByVal e As EventArgs)
            If mlstMaster.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            mlngOutCD = CLng(mlstMaster.SelectedItems(0).Text)
            ' The name comes from the second column and is returned with the code.
            mstrOutNM = mlstMaster.SelectedItems(0).SubItems(1).Text
            mblnOutFlag = True
            Me.Close()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                subMaster_Select(Me, e)
            ElseIf e.KeyCode = Keys.Escape Then
                ' The flag is cleared so the caller sees a cancel.
                mblnOutFlag = False
                Me.Close()
            End If
            MyBase.OnKeyDown(e)
        End Sub

#End Region

    End Class

End Namespace
