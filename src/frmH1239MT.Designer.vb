<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmH1239MT
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lblCD = New System.Windows.Forms.Label()
        Me.lblGRUP = New System.Windows.Forms.Label()
        Me.lblNM = New System.Windows.Forms.Label()
        Me.NnsTxtCD = New NnsTextBox.NnsTextBox()
        Me.NnsTxtNM = New NnsTextBox.NnsTextBox()
        Me.NnsTxtGRUP = New NnsTextBox.NnsTextBox()
        Me.lblCDコメント = New System.Windows.Forms.Label()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.txtKANA = New NnsTextBox.NnsTextBox()
        Me.lblKANA = New System.Windows.Forms.Label()
        Me.txtUBUMON = New NnsTextBox.NnsTextBox()
        Me.lblUBUMON = New System.Windows.Forms.Label()
        Me.lblUBUMONNm = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lblCD
        '
        Me.lblCD.BackColor = System.Drawing.Color.Transparent
        Me.lblCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCD.Location = New System.Drawing.Point(51, 112)
        Me.lblCD.Name = "lblCD"
        Me.lblCD.Size = New System.Drawing.Size(149, 26)
        Me.lblCD.TabIndex = 18
        Me.lblCD.Text = "品目コード:"
        Me.lblCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGRUP
        '
        Me.lblGRUP.BackColor = System.Drawing.Color.Transparent
        Me.lblGRUP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGRUP.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGRUP.Location = New System.Drawing.Point(51, 233)
        Me.lblGRUP.Name = "lblGRUP"
        Me.lblGRUP.Size = New System.Drawing.Size(149, 26)
        Me.lblGRUP.TabIndex = 20
        Me.lblGRUP.Text = "事業所コード:"
        Me.lblGRUP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNM
        '
        Me.lblNM.BackColor = System.Drawing.Color.Transparent
        Me.lblNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNM.Location = New System.Drawing.Point(51, 152)
        Me.lblNM.Name = "lblNM"
        Me.lblNM.Size = New System.Drawing.Size(149, 26)
        Me.lblNM.TabIndex = 2
        Me.lblNM.Text = "品目名（漢字）:"
        Me.lblNM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NnsTxtCD
        '
        Me.NnsTxtCD.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.NnsTxtCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NnsTxtCD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NnsTxtCD.Location = New System.Drawing.Point(200, 112)
        Me.NnsTxtCD.MaxLength = 4
        Me.NnsTxtCD.Name = "NnsTxtCD"
        Me.NnsTxtCD.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.All
        Me.NnsTxtCD.NnsDecimal = 0
        Me.NnsTxtCD.NnsDefault = ""
        Me.NnsTxtCD.NnsErrValue = False
        Me.NnsTxtCD.NnsExitCheck = True
        Me.NnsTxtCD.NnsFormat = ""
        Me.NnsTxtCD.NnsMaxByte = 4
        Me.NnsTxtCD.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NnsTxtCD.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NnsTxtCD.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.CElF
        Me.NnsTxtCD.NnsMsg = "入力は 1 ～ 9999 です。"
        Me.NnsTxtCD.NnsNextFocus = True
        Me.NnsTxtCD.NnsOnlyChar = ""
        Me.NnsTxtCD.NnsSelAll = True
        Me.NnsTxtCD.Nnsﾏｲﾅｽ = False
        Me.NnsTxtCD.Size = New System.Drawing.Size(71, 26)
        Me.NnsTxtCD.TabIndex = 1
        Me.NnsTxtCD.Tag = "1"
        Me.NnsTxtCD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NnsTxtNM
        '
        Me.NnsTxtNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NnsTxtNM.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.NnsTxtNM.Location = New System.Drawing.Point(200, 152)
        Me.NnsTxtNM.MaxLength = 20
        Me.NnsTxtNM.Name = "NnsTxtNM"
        Me.NnsTxtNM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.All
        Me.NnsTxtNM.NnsDecimal = 0
        Me.NnsTxtNM.NnsDefault = ""
        Me.NnsTxtNM.NnsErrValue = False
        Me.NnsTxtNM.NnsExitCheck = True
        Me.NnsTxtNM.NnsFormat = ""
        Me.NnsTxtNM.NnsMaxByte = 20
        Me.NnsTxtNM.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NnsTxtNM.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NnsTxtNM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.CElF
        Me.NnsTxtNM.NnsMsg = ""
        Me.NnsTxtNM.NnsNextFocus = True
        Me.NnsTxtNM.NnsOnlyChar = ""
        Me.NnsTxtNM.NnsSelAll = True
        Me.NnsTxtNM.Nnsﾏｲﾅｽ = False
        Me.NnsTxtNM.Size = New System.Drawing.Size(218, 26)
        Me.NnsTxtNM.TabIndex = 2
        Me.NnsTxtNM.Tag = "2"
        '
        'NnsTxtGRUP
        '
        Me.NnsTxtGRUP.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NnsTxtGRUP.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NnsTxtGRUP.Location = New System.Drawing.Point(200, 233)
        Me.NnsTxtGRUP.MaxLength = 4
        Me.NnsTxtGRUP.Name = "NnsTxtGRUP"
        Me.NnsTxtGRUP.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.All
        Me.NnsTxtGRUP.NnsDecimal = 0
        Me.NnsTxtGRUP.NnsDefault = ""
        Me.NnsTxtGRUP.NnsErrValue = False
        Me.NnsTxtGRUP.NnsExitCheck = True
        Me.NnsTxtGRUP.NnsFormat = ""
        Me.NnsTxtGRUP.NnsMaxByte = 4
        Me.NnsTxtGRUP.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NnsTxtGRUP.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NnsTxtGRUP.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.SPACElAD
        Me.NnsTxtGRUP.NnsMsg = ""
        Me.NnsTxtGRUP.NnsNextFocus = True
        Me.NnsTxtGRUP.NnsOnlyChar = ""
        Me.NnsTxtGRUP.NnsSelAll = True
        Me.NnsTxtGRUP.Nnsﾏｲﾅｽ = False
        Me.NnsTxtGRUP.Size = New System.Drawing.Size(71, 26)
        Me.NnsTxtGRUP.TabIndex = 3
        Me.NnsTxtGRUP.Tag = "4"
        Me.NnsTxtGRUP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCDコメント
        '
        Me.lblCDコメント.BackColor = System.Drawing.Color.Transparent
        Me.lblCDコメント.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCDコメント.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCDコメント.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCDコメント.Location = New System.Drawing.Point(288, 112)
        Me.lblCDコメント.Name = "lblCDコメント"
        Me.lblCDコメント.Size = New System.Drawing.Size(240, 26)
        Me.lblCDコメント.TabIndex = 29
        Me.lblCDコメント.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.LightGreen
        Me.lbl処理区分.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 64)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.Text = "店舗コードを入力してください　１－９９９"
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 48)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 52
        Me.lblPrinter.Text = "NowPrinterName"
        Me.lblPrinter.Visible = False
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 48)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 53
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        Me.lblPrnTitle.Visible = False
        '
        'txtKANA
        '
        Me.txtKANA.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKANA.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.txtKANA.Location = New System.Drawing.Point(200, 192)
        Me.txtKANA.MaxLength = 30
        Me.txtKANA.Name = "txtKANA"
        Me.txtKANA.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.All
        Me.txtKANA.NnsDecimal = 0
        Me.txtKANA.NnsDefault = ""
        Me.txtKANA.NnsErrValue = False
        Me.txtKANA.NnsExitCheck = True
        Me.txtKANA.NnsFormat = ""
        Me.txtKANA.NnsMaxByte = 30
        Me.txtKANA.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtKANA.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtKANA.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.CElF
        Me.txtKANA.NnsMsg = ""
        Me.txtKANA.NnsNextFocus = True
        Me.txtKANA.NnsOnlyChar = ""
        Me.txtKANA.NnsSelAll = True
        Me.txtKANA.Nnsﾏｲﾅｽ = False
        Me.txtKANA.Size = New System.Drawing.Size(357, 26)
        Me.txtKANA.TabIndex = 54
        Me.txtKANA.Tag = "2"
        '
        'lblKANA
        '
        Me.lblKANA.BackColor = System.Drawing.Color.Transparent
        Me.lblKANA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKANA.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKANA.Location = New System.Drawing.Point(51, 192)
        Me.lblKANA.Name = "lblKANA"
        Me.lblKANA.Size = New System.Drawing.Size(149, 26)
        Me.lblKANA.TabIndex = 55
        Me.lblKANA.Text = "品目名（カナ）:"
        Me.lblKANA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUBUMON
        '
        Me.txtUBUMON.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUBUMON.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUBUMON.Location = New System.Drawing.Point(200, 275)
        Me.txtUBUMON.MaxLength = 4
        Me.txtUBUMON.Name = "txtUBUMON"
        Me.txtUBUMON.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.All
        Me.txtUBUMON.NnsDecimal = 0
        Me.txtUBUMON.NnsDefault = ""
        Me.txtUBUMON.NnsErrValue = False
        Me.txtUBUMON.NnsExitCheck = True
        Me.txtUBUMON.NnsFormat = ""
        Me.txtUBUMON.NnsMaxByte = 4
        Me.txtUBUMON.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtUBUMON.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUBUMON.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.SPACElAD
        Me.txtUBUMON.NnsMsg = ""
        Me.txtUBUMON.NnsNextFocus = True
        Me.txtUBUMON.NnsOnlyChar = ""
        Me.txtUBUMON.NnsSelAll = True
        Me.txtUBUMON.Nnsﾏｲﾅｽ = False
        Me.txtUBUMON.Size = New System.Drawing.Size(71, 26)
        Me.txtUBUMON.TabIndex = 56
        Me.txtUBUMON.Tag = "5"
        Me.txtUBUMON.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtUBUMON.Visible = False
        '
        'lblUBUMON
        '
        Me.lblUBUMON.BackColor = System.Drawing.Color.Transparent
        Me.lblUBUMON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUBUMON.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUBUMON.Location = New System.Drawing.Point(51, 275)
        Me.lblUBUMON.Name = "lblUBUMON"
        Me.lblUBUMON.Size = New System.Drawing.Size(149, 26)
        Me.lblUBUMON.TabIndex = 57
        Me.lblUBUMON.Text = "売上部門:"
        Me.lblUBUMON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUBUMON.Visible = False
        '
        'lblUBUMONNm
        '
        Me.lblUBUMONNm.BackColor = System.Drawing.Color.Transparent
        Me.lblUBUMONNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUBUMONNm.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUBUMONNm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUBUMONNm.Location = New System.Drawing.Point(277, 275)
        Me.lblUBUMONNm.Name = "lblUBUMONNm"
        Me.lblUBUMONNm.Size = New System.Drawing.Size(240, 26)
        Me.lblUBUMONNm.TabIndex = 58
        Me.lblUBUMONNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUBUMONNm.Visible = False
        '
        'frmH1239MT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblUBUMONNm)
        Me.Controls.Add(Me.txtUBUMON)
        Me.Controls.Add(Me.lblUBUMON)
        Me.Controls.Add(Me.txtKANA)
        Me.Controls.Add(Me.lblKANA)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.lblCDコメント)
        Me.Controls.Add(Me.NnsTxtGRUP)
        Me.Controls.Add(Me.NnsTxtNM)
        Me.Controls.Add(Me.NnsTxtCD)
        Me.Controls.Add(Me.lblGRUP)
        Me.Controls.Add(Me.lblNM)
        Me.Controls.Add(Me.lblCD)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "frmH1239MT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "H1239MT品目マスタメンテナンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lblCD As System.Windows.Forms.Label
    Friend WithEvents lblGRUP As System.Windows.Forms.Label
    Friend WithEvents lblNM As System.Windows.Forms.Label
    Private WithEvents NnsTxtCD As NnsTextBox.NnsTextBox
    Friend WithEvents NnsTxtNM As NnsTextBox.NnsTextBox
    Friend WithEvents NnsTxtGRUP As NnsTextBox.NnsTextBox
    Friend WithEvents lblCDコメント As System.Windows.Forms.Label
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents lblKANA As System.Windows.Forms.Label
    Friend WithEvents txtUBUMON As NnsTextBox.NnsTextBox
    Friend WithEvents lblUBUMON As System.Windows.Forms.Label
    Friend WithEvents lblUBUMONNm As System.Windows.Forms.Label
    Protected WithEvents txtKANA As NnsTextBox.NnsTextBox

End Class
