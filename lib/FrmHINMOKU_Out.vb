Option Strict Off
Option Explicit On

Namespace FrmHINMOKU_Out

    '---------------------------------------------------------------------------
    '   機能：品目の検索（モード0）と出力（モード1）
    '         検索：Enter・ダブルクリックで選んだコードを返す、Esc で取消
    '         出力：一覧の品目を有効な列だけ CSV（Shift_JIS）に書く
    '---------------------------------------------------------------------------
    Public Class mFrmHINMOKU_OUT
        Inherits Form

#Region "変数"

        ''' <summary>
        ''' Must already be open when the form is shown, because OnLoad reads the list through it
        ''' straight away.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mintInMode As Int32              '0:検索、1:出力
        Public mintInMaster As Int32
        Public mintInKaisya As Int32
        '   列 2:コード 3:名称 4:グループ 5:カナ 6:売上部門（1 は使わない）
        Public mblnIn有効(6) As Boolean
        Public mblnInCond1_Flag As Boolean
        Public mlngInCond1_From As Int64
        Public mlngInCond1_To As Int64

        ''' <summary>
        ''' Set to True only when a row is picked in mode 0. mlngOutCD is meaningful only while this
        ''' is True.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Int64

        ''' <summary>
        ''' The column order must match the SELECT order (cd, nm, grup, kana, ubumon), because rows
        ''' are filled by position.
        ''' </summary>
        Private mlstHINMOKU As ListView = fncListView_Make("コード", "品目名", "グループ", "カナ", "売上部門")
        Private mbtn出力 As New Button
        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

#End Region

#Region "New / Load"

        ''' <summary>
        ''' KeyPreview lets OnKeyDown see Enter and Esc even while the list has focus.
        ''' </summary>
        Public Sub New()
            Me.Text = "品目検索"
            Me.Size = New Size(720, 520)
            Me.KeyPreview = True
            Me.StartPosition = FormStartPosition.CenterParent
            mbtn出力.Text = "出力"
            mbtn出力.Dock = DockStyle.Bottom
            mbtn出力.Height = 36
            Me.Controls.Add(mlstHINMOKU)
            Me.Controls.Add(mbtn出力)
            AddHandler mlstHINMOKU.DoubleClick, AddressOf sub品目_Select
            AddHandler mbtn出力.Click, AddressOf sub品目_出力
        End Sub

        ''' <summary>
        ''' Goes through fncShowDialog so focus goes back to the calling screen's control after the
        ''' dialog closes.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            Return fncShowDialog(Me)
        End Function

        ''' <summary>
        ''' The flag is reset on every load, so a dialog reused after an earlier pick does not
        ''' report the old code.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            mblnOutFlag = False
            mbtn出力.Visible = (mintInMode = 1)
            If mintInMode = 1 Then
                Me.Text = "品目出力"
            End If
            subListView_Read(mlstHINMOKU, fncDbCommand(mcnnMate, _
                    "SELECT cd, nm, grup, kana, ubumon FROM hinmoku WHERE kaisya = @p0" & _
                    " AND (NOT @p1 OR cd BETWEEN @p2 AND @p3) ORDER BY cd", _
                    mintInKaisya, mblnInCond1_Flag, mlngInCond1_From, mlngInCond1_To))
            MyBase.OnLoad(e)
        End Sub

#End Region

#Region "検索：選択・取消"

        ''' <summary>
        ''' In output mode this returns at once, so Enter and double-click never close the form
        ''' there. The code is parsed from the first column's text.
        ''' </summary>
        Private Sub sub品目_Select(ByVal sender As Object, ByVal e As EventArgs)
            If mintInMode <> 0 Or mlstHINMOKU.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            mlngOutCD = CLng(mlstHINMOKU.SelectedItems(0).Text)
            mblnOutFlag = True
            Me.Close()
        End Sub

        ''' <summary>
        ''' Esc clears the flag before closing, so the caller sees a cancel even if a row was
        ''' selected.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                sub品目_Select(Me, e)
            ElseIf e.KeyCode = Keys.Escape Then
                mblnOutFlag = False
                Me.Close()
            End If
            MyBase.OnKeyDown(e)
        End Sub

#End Region

#Region "出力：CSV"

        Private Sub sub品目_出力(ByVal sender As Object, ByVal e As EventArgs)
            Dim dlgSave As New SaveFileDialog
            Dim itm As ListViewItem
            Dim lstCol As New List(Of String)
            Dim intI As Int32
            dlgSave.Filter = "CSV|*.csv"
            If dlgSave.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If
            ' The second argument False overwrites any existing file rather than appending.
            Using wrt As New StreamWriter(dlgSave.FileName, False, Shift_JIS)
                For Each itm In mlstHINMOKU.Items
                    lstCol.Clear()
                    '   一覧の列 0～4 が項目番号 2～6
                    For intI = 2 To 6
                        If mblnIn有効(intI) Then
                            lstCol.Add(itm.SubItems(intI - 2).Text)
                        End If
                    Next
                    ' Writes one line per list row, with the enabled fields joined by commas. If
                    ' no index is enabled, each line is empty.
                    wrt.WriteLine(String.Join(",", lstCol))
                Next
            End Using
            ' The count is every row in the list, not the number of columns written.
            MsgBox(mlstHINMOKU.Items.Count & " 件出力しました。")
            '   Mono はメッセージの後にフォーカスを戻さないので、Esc で閉じられるように戻す
            Me.Activate()
            mlstHINMOKU.Focus()
        End Sub

#End Region

    End Class

End Namespace
