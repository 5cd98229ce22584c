<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUPDATA
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUPDATA))
        Me.cmdスタート = New System.Windows.Forms.Button()
        Me.lblPG名 = New System.Windows.Forms.Label()
        Me.lbl現VER = New System.Windows.Forms.Label()
        Me.lbl最新VER = New System.Windows.Forms.Label()
        Me.lst一覧 = New System.Windows.Forms.ListBox()
        Me.lblアドレス = New System.Windows.Forms.Label()
        Me.cmdリターン = New System.Windows.Forms.Button()
        Me.cmd終了 = New System.Windows.Forms.Button()
        Me.Prbar = New System.Windows.Forms.ProgressBar()
        Me.cmd閉じる = New System.Windows.Forms.Button()
        Me.cmd_IMGstart = New System.Windows.Forms.PictureBox()
        Me.cmd_IMGend = New System.Windows.Forms.PictureBox()
        Me.cmd_MOstart = New System.Windows.Forms.PictureBox()
        Me.cmd_MDstart = New System.Windows.Forms.PictureBox()
        Me.cmd_MOend = New System.Windows.Forms.PictureBox()
        Me.cmd_MDend = New System.Windows.Forms.PictureBox()
        Me.cmd_NMend = New System.Windows.Forms.PictureBox()
        Me.cmd_NMstart = New System.Windows.Forms.PictureBox()
        Me.GcMultiRow1 = New GrapeCity.Win.MultiRow.GcMultiRow()
        Me.FrmUPDATE_mr1 = New BELLEDEX.frmUPDATA_mr()
        Me.lblMsg = New System.Windows.Forms.Label()
        CType(Me.cmd_IMGstart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_IMGend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_MOstart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_MDstart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_MOend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_MDend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_NMend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmd_NMstart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdスタート
        '
        Me.cmdスタート.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdスタート.Image = CType(resources.GetObject("cmdスタート.Image"), System.Drawing.Image)
        Me.cmdスタート.Location = New System.Drawing.Point(415, 431)
        Me.cmdスタート.Name = "cmdスタート"
        Me.cmdスタート.Size = New System.Drawing.Size(210, 51)
        Me.cmdスタート.TabIndex = 1
        Me.cmdスタート.UseVisualStyleBackColor = True
        '
        'lblPG名
        '
        Me.lblPG名.BackColor = System.Drawing.Color.Transparent
        Me.lblPG名.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPG名.ForeColor = System.Drawing.Color.Navy
        Me.lblPG名.Location = New System.Drawing.Point(12, 52)
        Me.lblPG名.Name = "lblPG名"
        Me.lblPG名.Size = New System.Drawing.Size(271, 23)
        Me.lblPG名.TabIndex = 2
        Me.lblPG名.Text = "123456"
        Me.lblPG名.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl現VER
        '
        Me.lbl現VER.BackColor = System.Drawing.Color.Transparent
        Me.lbl現VER.Location = New System.Drawing.Point(72, 79)
        Me.lbl現VER.Name = "lbl現VER"
        Me.lbl現VER.Size = New System.Drawing.Size(66, 23)
        Me.lbl現VER.TabIndex = 6
        Me.lbl現VER.Text = "123456"
        Me.lbl現VER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl最新VER
        '
        Me.lbl最新VER.BackColor = System.Drawing.Color.Transparent
        Me.lbl最新VER.Location = New System.Drawing.Point(204, 79)
        Me.lbl最新VER.Name = "lbl最新VER"
        Me.lbl最新VER.Size = New System.Drawing.Size(66, 23)
        Me.lbl最新VER.TabIndex = 7
        Me.lbl最新VER.Text = "123456"
        Me.lbl最新VER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lst一覧
        '
        Me.lst一覧.FormattingEnabled = True
        Me.lst一覧.ItemHeight = 12
        Me.lst一覧.Location = New System.Drawing.Point(576, 76)
        Me.lst一覧.Name = "lst一覧"
        Me.lst一覧.Size = New System.Drawing.Size(287, 184)
        Me.lst一覧.TabIndex = 8
        Me.lst一覧.TabStop = False
        '
        'lblアドレス
        '
        Me.lblアドレス.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblアドレス.Location = New System.Drawing.Point(574, 301)
        Me.lblアドレス.Name = "lblアドレス"
        Me.lblアドレス.Size = New System.Drawing.Size(289, 38)
        Me.lblアドレス.TabIndex = 9
        Me.lblアドレス.Text = "123456"
        Me.lblアドレス.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdリターン
        '
        Me.cmdリターン.Location = New System.Drawing.Point(576, 266)
        Me.cmdリターン.Name = "cmdリターン"
        Me.cmdリターン.Size = New System.Drawing.Size(133, 23)
        Me.cmdリターン.TabIndex = 10
        Me.cmdリターン.TabStop = False
        Me.cmdリターン.Text = "上階層に戻る"
        Me.cmdリターン.UseVisualStyleBackColor = True
        '
        'cmd終了
        '
        Me.cmd終了.Location = New System.Drawing.Point(724, 266)
        Me.cmd終了.Name = "cmd終了"
        Me.cmd終了.Size = New System.Drawing.Size(139, 23)
        Me.cmd終了.TabIndex = 11
        Me.cmd終了.TabStop = False
        Me.cmd終了.Text = "終了"
        Me.cmd終了.UseVisualStyleBackColor = True
        '
        'Prbar
        '
        Me.Prbar.Location = New System.Drawing.Point(11, 402)
        Me.Prbar.Name = "Prbar"
        Me.Prbar.Size = New System.Drawing.Size(374, 13)
        Me.Prbar.TabIndex = 12
        '
        'cmd閉じる
        '
        Me.cmd閉じる.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd閉じる.Image = CType(resources.GetObject("cmd閉じる.Image"), System.Drawing.Image)
        Me.cmd閉じる.Location = New System.Drawing.Point(402, 374)
        Me.cmd閉じる.Name = "cmd閉じる"
        Me.cmd閉じる.Size = New System.Drawing.Size(111, 51)
        Me.cmd閉じる.TabIndex = 13
        Me.cmd閉じる.UseVisualStyleBackColor = True
        '
        'cmd_IMGstart
        '
        Me.cmd_IMGstart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_IMGstart.Image = CType(resources.GetObject("cmd_IMGstart.Image"), System.Drawing.Image)
        Me.cmd_IMGstart.Location = New System.Drawing.Point(33, 432)
        Me.cmd_IMGstart.Name = "cmd_IMGstart"
        Me.cmd_IMGstart.Size = New System.Drawing.Size(210, 51)
        Me.cmd_IMGstart.TabIndex = 14
        Me.cmd_IMGstart.TabStop = False
        '
        'cmd_IMGend
        '
        Me.cmd_IMGend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_IMGend.Image = CType(resources.GetObject("cmd_IMGend.Image"), System.Drawing.Image)
        Me.cmd_IMGend.Location = New System.Drawing.Point(243, 432)
        Me.cmd_IMGend.Name = "cmd_IMGend"
        Me.cmd_IMGend.Size = New System.Drawing.Size(111, 51)
        Me.cmd_IMGend.TabIndex = 15
        Me.cmd_IMGend.TabStop = False
        '
        'cmd_MOstart
        '
        Me.cmd_MOstart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_MOstart.Image = CType(resources.GetObject("cmd_MOstart.Image"), System.Drawing.Image)
        Me.cmd_MOstart.Location = New System.Drawing.Point(418, 24)
        Me.cmd_MOstart.Name = "cmd_MOstart"
        Me.cmd_MOstart.Size = New System.Drawing.Size(64, 51)
        Me.cmd_MOstart.TabIndex = 17
        Me.cmd_MOstart.TabStop = False
        '
        'cmd_MDstart
        '
        Me.cmd_MDstart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_MDstart.Image = CType(resources.GetObject("cmd_MDstart.Image"), System.Drawing.Image)
        Me.cmd_MDstart.Location = New System.Drawing.Point(418, 79)
        Me.cmd_MDstart.Name = "cmd_MDstart"
        Me.cmd_MDstart.Size = New System.Drawing.Size(64, 51)
        Me.cmd_MDstart.TabIndex = 18
        Me.cmd_MDstart.TabStop = False
        '
        'cmd_MOend
        '
        Me.cmd_MOend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_MOend.Image = CType(resources.GetObject("cmd_MOend.Image"), System.Drawing.Image)
        Me.cmd_MOend.Location = New System.Drawing.Point(418, 136)
        Me.cmd_MOend.Name = "cmd_MOend"
        Me.cmd_MOend.Size = New System.Drawing.Size(64, 51)
        Me.cmd_MOend.TabIndex = 19
        Me.cmd_MOend.TabStop = False
        '
        'cmd_MDend
        '
        Me.cmd_MDend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_MDend.Image = CType(resources.GetObject("cmd_MDend.Image"), System.Drawing.Image)
        Me.cmd_MDend.Location = New System.Drawing.Point(418, 193)
        Me.cmd_MDend.Name = "cmd_MDend"
        Me.cmd_MDend.Size = New System.Drawing.Size(64, 51)
        Me.cmd_MDend.TabIndex = 20
        Me.cmd_MDend.TabStop = False
        '
        'cmd_NMend
        '
        Me.cmd_NMend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_NMend.Image = CType(resources.GetObject("cmd_NMend.Image"), System.Drawing.Image)
        Me.cmd_NMend.Location = New System.Drawing.Point(418, 250)
        Me.cmd_NMend.Name = "cmd_NMend"
        Me.cmd_NMend.Size = New System.Drawing.Size(64, 51)
        Me.cmd_NMend.TabIndex = 22
        Me.cmd_NMend.TabStop = False
        '
        'cmd_NMstart
        '
        Me.cmd_NMstart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmd_NMstart.Image = CType(resources.GetObject("cmd_NMstart.Image"), System.Drawing.Image)
        Me.cmd_NMstart.Location = New System.Drawing.Point(488, 24)
        Me.cmd_NMstart.Name = "cmd_NMstart"
        Me.cmd_NMstart.Size = New System.Drawing.Size(53, 51)
        Me.cmd_NMstart.TabIndex = 21
        Me.cmd_NMstart.TabStop = False
        '
        'GcMultiRow1
        '
        Me.GcMultiRow1.AllowUserToAddRows = False
        Me.GcMultiRow1.Location = New System.Drawing.Point(11, 105)
        Me.GcMultiRow1.Name = "GcMultiRow1"
        Me.GcMultiRow1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GcMultiRow1.SingleBorderColor = System.Drawing.SystemColors.WindowText
        Me.GcMultiRow1.Size = New System.Drawing.Size(374, 296)
        Me.GcMultiRow1.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.GcMultiRow1.TabIndex = 23
        Me.GcMultiRow1.Template = Me.FrmUPDATE_mr1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Location = New System.Drawing.Point(43, 418)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(305, 14)
        Me.lblMsg.TabIndex = 24
        Me.lblMsg.Text = "Label1"
        '
        'frmUPDATA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(401, 500)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.GcMultiRow1)
        Me.Controls.Add(Me.cmd_NMend)
        Me.Controls.Add(Me.cmd_NMstart)
        Me.Controls.Add(Me.cmd_MDend)
        Me.Controls.Add(Me.cmd_MOend)
        Me.Controls.Add(Me.cmd_MDstart)
        Me.Controls.Add(Me.cmd_MOstart)
        Me.Controls.Add(Me.cmd_IMGend)
        Me.Controls.Add(Me.cmd_IMGstart)
        Me.Controls.Add(Me.cmd閉じる)
        Me.Controls.Add(Me.Prbar)
        Me.Controls.Add(Me.cmd終了)
        Me.Controls.Add(Me.cmdリターン)
        Me.Controls.Add(Me.lblアドレス)
        Me.Controls.Add(Me.lst一覧)
        Me.Controls.Add(Me.lbl最新VER)
        Me.Controls.Add(Me.lbl現VER)
        Me.Controls.Add(Me.lblPG名)
        Me.Controls.Add(Me.cmdスタート)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "frmUPDATA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "■UPDATAプログラム"
        CType(Me.cmd_IMGstart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_IMGend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_MOstart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_MDstart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_MOend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_MDend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_NMend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmd_NMstart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdスタート As System.Windows.Forms.Button
    Friend WithEvents lblPG名 As System.Windows.Forms.Label
    Friend WithEvents lbl現VER As System.Windows.Forms.Label
    Friend WithEvents lbl最新VER As System.Windows.Forms.Label
    Friend WithEvents lst一覧 As System.Windows.Forms.ListBox
    Friend WithEvents lblアドレス As System.Windows.Forms.Label
    Friend WithEvents cmdリターン As System.Windows.Forms.Button
    Friend WithEvents cmd終了 As System.Windows.Forms.Button
    Friend WithEvents Prbar As System.Windows.Forms.ProgressBar
    Friend WithEvents FrmUPDATE_mr1 As BELLEDEX.frmUPDATA_mr
    Friend WithEvents cmd閉じる As System.Windows.Forms.Button
    Friend WithEvents cmd_IMGstart As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_IMGend As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_MOstart As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_MDstart As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_MOend As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_MDend As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_NMend As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_NMstart As System.Windows.Forms.PictureBox
    Friend WithEvents GcMultiRow1 As GrapeCity.Win.MultiRow.GcMultiRow
    Friend WithEvents lblMsg As System.Windows.Forms.Label

End Class
