Option Strict Off
Option Explicit On

Namespace cls共通処理

    '---------------------------------------------------------------------------
    '   機能：共通処理（処理区分の色と表示、プリンター、画面定義項目）
    '---------------------------------------------------------------------------
    Public Module mod共通処理

#Region "処理区分　色・表示"

        ''' <summary>
        ''' Each processing kind has a B (background) and F (foreground) color pair, with a matching
        ''' display text below.
        ''' </summary>
        Public gcolBフリー As Color = Color.LightGreen
        Public gcolFフリー As Color = Color.DarkGreen
        Public gcolB新規 As Color = Color.LightSkyBlue
        Public gcolF新規 As Color = Color.Blue
        Public gcolB変更 As Color = Color.Khaki
        Public gcolF変更 As Color = Color.SaddleBrown
        Public gcolB削除 As Color = Color.LightPink
        Public gcolF削除 As Color = Color.Red
        Public gcolB印字 As Color = Color.Plum
        Public gcolF印字 As Color = Color.Purple

        Public gstrフリー処理 As String = "フリー"
        Public gstr新規処理 As String = "新規"
        Public gstr変更処理 As String = "変更"
        Public gstr削除処理 As String = "削除"
        Public gstr印字処理 As String = "印字"

#End Region

#Region "画面定義　項目"

        '   画面定義ファイルの1項目（14のカンマ区切り）
        Public Structure 項目
            Dim mstrName As String          '表示文字
            Dim mintLevel As Int32          'Level
            Dim mintTag As Int32            'Tag
            Dim mintLine As Int32           'Line
            Dim mintPos1 As Int32           '表示位置１
            Dim mintPos2 As Int32           '表示位置２
            Dim mintPos3 As Int32           '表示位置３　コメント
            Dim mintPos4 As Int32           '表示位置４
            Dim mintIndex As Int32          'Index
            Dim mintTabStop As Int32        'Enterｷｰ　cntactive
            Dim mintHome As Int32           'Homeｷｰ　マスタ番号
            Dim mstrNewSet As String        '新規時の初期値
            Dim mstrMemo1 As String         'ガイド表示
            Dim mstrMemo2 As String
        End Structure

#End Region

#Region "fncCheckPrinter"

        '***********************************************************************
        '機能      :通常使うプリンター名の取得
        '
        '返り値    :プリンター名　（プリンターが無い時は strNON）
        '***********************************************************************
        Public Function fncCheckPrinter(ByVal strNON As String) As String
            ' PrinterSettings starts on the default printer. An exception or an empty name both
            ' fall through to strNON.
            Try
                Dim strName As String = New System.Drawing.Printing.PrinterSettings().PrinterName
                If strName <> "" Then
                    Return strName
                End If
            Catch ex As Exception
            End Try
            Return strNON
        End Function

#End Region

#Region "fncShowDialog"

        '***********************************************************************
        '機能      :ダイアログを開き、閉じたら元の画面のフォーカスを戻す
        '
        '備考      :Windows はダイアログやメッセージが閉じるとフォーカスを元の項目に
        '          :戻すが、Mono は戻さない。開く前と閉じた後にここで戻す
        '***********************************************************************
        Public Function fncShowDialog(ByVal frmDialog As Form) As DialogResult
            ' Takes the active control of the visible, non-modal forms other than the dialog. If
            ' several match, the last one in OpenForms wins.
            Dim ctlFocus As Control = Nothing
            For Each frm As Form In Application.OpenForms
                If frm IsNot frmDialog AndAlso frm.Visible AndAlso Not frm.Modal Then
                    ctlFocus = frm.ActiveControl
                End If
            Next
            If ctlFocus IsNot Nothing Then
                ctlFocus.Focus()
            End If
            ' The result is stored first so focus can be restored before returning. Activating the
            ' form before Focus is needed for the focus to take.
            fncShowDialog = frmDialog.ShowDialog()
            If ctlFocus IsNot Nothing Then
                ctlFocus.FindForm().Activate()
                ctlFocus.Focus()
            End If
        End Function

#End Region

#Region "一覧（ListView）"

        '   検索ダイアログの一覧（行選択、1行だけ）
        Public Function fncListView_Make(ByVal ParamArray strCol() As String) As ListView
            ' The first column is 100 wide and the rest 150, so five columns total 700, which fits
            ' the 720-wide item dialog.
            Dim lst As New ListView
            lst.Dock = DockStyle.Fill
            lst.View = View.Details
            lst.FullRowSelect = True
            lst.MultiSelect = False
            lst.HideSelection = False
            For Each strName As String In strCol
                lst.Columns.Add(strName, IIf(lst.Columns.Count = 0, 100, 150))
            Next
            Return lst
        End Function

        '   コマンドの結果を一覧に入れ、先頭行を選ぶ
        Public Sub subListView_Read(ByVal lst As ListView, ByVal cmd As NpgsqlCommand)
            Dim intI As Int32
            lst.Items.Clear()
            ' Every value goes through ToString, so a DBNull shows as "". Each row has as many
            ' sub-items as the query has fields.
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                Do While rdr.Read()
                    Dim strCol(rdr.FieldCount - 1) As String
                    For intI = 0 To rdr.FieldCount - 1
                        strCol(intI) = rdr(intI).ToString
                    Next
                    lst.Items.Add(New ListViewItem(strCol))
                Loop
            End Using
            ' The command is disposed here, so callers pass a fresh one and must not reuse it.
            cmd.Dispose()
            ' Selecting and focusing the first row lets Enter pick it without a click.
            If lst.Items.Count > 0 Then
                lst.Items(0).Selected = True
                lst.Items(0).Focused = True
            End If
            ' Requires the list to be placed on a form already.
            lst.FindForm().ActiveControl = lst
        End Sub

#End Region

#Region "fncDbCommand"

        '***********************************************************************
        '機能      :パラメータ @p0, @p1 ... に値を渡した SQL コマンドを作る
        '***********************************************************************
        Public Function fncDbCommand(ByVal cnnMate As NpgsqlConnection, ByVal strSQL As String, _
                                     ByVal ParamArray objPrm() As Object) As NpgsqlCommand
            ' Parameters are named by argument position: the first value becomes p0, the next p1.
            ' A Nothing argument is sent as DBNull, so fncDbCommand(cnn, sql, 3, Nothing) gives p0
            ' = 3 and p1 = NULL.
            Dim cmd As New NpgsqlCommand(strSQL, cnnMate)
            Dim intI As Int32
            For intI = 0 To objPrm.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, If(objPrm(intI), DBNull.Value))
            Next
            Return cmd
        End Function

#End Region

    End Module

End Namespace
