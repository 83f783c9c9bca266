<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnNext = New System.Windows.Forms.Button()
        Me.menuMain = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuJunl = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuJunlAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuRandom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisp = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuTopMost = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuTorikomi = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelpFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrs = New System.Windows.Forms.Button()
        Me.AllJunlBtn = New System.Windows.Forms.RadioButton()
        Me.Junl1Btn = New System.Windows.Forms.RadioButton()
        Me.Junl2Btn = New System.Windows.Forms.RadioButton()
        Me.Junl3Btn = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.pbDraw = New solbeza.ctrlEntPicBox()
        Me.menuMain.SuspendLayout()
        CType(Me.pbDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(507, 385)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(22, 20)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "次"
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.Visible = False
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuDisp, Me.menuHelp})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(658, 24)
        Me.menuMain.TabIndex = 2
        Me.menuMain.Text = "MenuStrip1"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuJunl, Me.menuRandom, Me.ToolStripSeparator1, Me.menuEnd})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(66, 20)
        Me.menuFile.Text = "ファイル(&F)"
        '
        'menuJunl
        '
        Me.menuJunl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuJunlAll, Me.ToolStripSeparator2})
        Me.menuJunl.Name = "menuJunl"
        Me.menuJunl.Size = New System.Drawing.Size(131, 22)
        Me.menuJunl.Text = "ジャンル選択"
        '
        'menuJunlAll
        '
        Me.menuJunlAll.Checked = True
        Me.menuJunlAll.CheckOnClick = True
        Me.menuJunlAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuJunlAll.Name = "menuJunlAll"
        Me.menuJunlAll.Size = New System.Drawing.Size(91, 22)
        Me.menuJunlAll.Text = "全て"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(88, 6)
        '
        'menuRandom
        '
        Me.menuRandom.CheckOnClick = True
        Me.menuRandom.Name = "menuRandom"
        Me.menuRandom.Size = New System.Drawing.Size(131, 22)
        Me.menuRandom.Text = "ランダム"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(128, 6)
        '
        'menuEnd
        '
        Me.menuEnd.Name = "menuEnd"
        Me.menuEnd.Size = New System.Drawing.Size(131, 22)
        Me.menuEnd.Text = "終了(&X)"
        '
        'menuDisp
        '
        Me.menuDisp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTopMost, Me.menuTorikomi})
        Me.menuDisp.Name = "menuDisp"
        Me.menuDisp.Size = New System.Drawing.Size(57, 20)
        Me.menuDisp.Text = "表示(&D)"
        '
        'menuTopMost
        '
        Me.menuTopMost.CheckOnClick = True
        Me.menuTopMost.Name = "menuTopMost"
        Me.menuTopMost.Size = New System.Drawing.Size(160, 22)
        Me.menuTopMost.Text = "常に最前面に表示"
        '
        'menuTorikomi
        '
        Me.menuTorikomi.Name = "menuTorikomi"
        Me.menuTorikomi.Size = New System.Drawing.Size(160, 22)
        Me.menuTorikomi.Text = "データ取込"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpFile, Me.menuVer})
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.Size = New System.Drawing.Size(62, 20)
        Me.menuHelp.Text = "ヘルプ(&H)"
        '
        'menuHelpFile
        '
        Me.menuHelpFile.Name = "menuHelpFile"
        Me.menuHelpFile.Size = New System.Drawing.Size(152, 22)
        Me.menuHelpFile.Text = "ヘルプ"
        '
        'menuVer
        '
        Me.menuVer.Name = "menuVer"
        Me.menuVer.Size = New System.Drawing.Size(152, 22)
        Me.menuVer.Text = "ホームページ"
        '
        'btnPrs
        '
        Me.btnPrs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrs.Location = New System.Drawing.Point(490, 385)
        Me.btnPrs.Name = "btnPrs"
        Me.btnPrs.Size = New System.Drawing.Size(21, 20)
        Me.btnPrs.TabIndex = 7
        Me.btnPrs.Text = "前"
        Me.btnPrs.UseVisualStyleBackColor = True
        Me.btnPrs.Visible = False
        '
        'AllJunlBtn
        '
        Me.AllJunlBtn.Appearance = System.Windows.Forms.Appearance.Button
        Me.AllJunlBtn.BackgroundImage = CType(resources.GetObject("AllJunlBtn.BackgroundImage"), System.Drawing.Image)
        Me.AllJunlBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.AllJunlBtn.Location = New System.Drawing.Point(12, 27)
        Me.AllJunlBtn.Name = "AllJunlBtn"
        Me.AllJunlBtn.Size = New System.Drawing.Size(51, 49)
        Me.AllJunlBtn.TabIndex = 9
        Me.AllJunlBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AllJunlBtn.UseVisualStyleBackColor = True
        '
        'Junl1Btn
        '
        Me.Junl1Btn.Appearance = System.Windows.Forms.Appearance.Button
        Me.Junl1Btn.BackgroundImage = CType(resources.GetObject("Junl1Btn.BackgroundImage"), System.Drawing.Image)
        Me.Junl1Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Junl1Btn.Location = New System.Drawing.Point(69, 27)
        Me.Junl1Btn.Name = "Junl1Btn"
        Me.Junl1Btn.Size = New System.Drawing.Size(51, 49)
        Me.Junl1Btn.TabIndex = 9
        Me.Junl1Btn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Junl1Btn.UseVisualStyleBackColor = True
        '
        'Junl2Btn
        '
        Me.Junl2Btn.Appearance = System.Windows.Forms.Appearance.Button
        Me.Junl2Btn.BackgroundImage = CType(resources.GetObject("Junl2Btn.BackgroundImage"), System.Drawing.Image)
        Me.Junl2Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Junl2Btn.Location = New System.Drawing.Point(12, 82)
        Me.Junl2Btn.Name = "Junl2Btn"
        Me.Junl2Btn.Size = New System.Drawing.Size(51, 49)
        Me.Junl2Btn.TabIndex = 9
        Me.Junl2Btn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Junl2Btn.UseVisualStyleBackColor = True
        '
        'Junl3Btn
        '
        Me.Junl3Btn.Appearance = System.Windows.Forms.Appearance.Button
        Me.Junl3Btn.BackgroundImage = CType(resources.GetObject("Junl3Btn.BackgroundImage"), System.Drawing.Image)
        Me.Junl3Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Junl3Btn.Location = New System.Drawing.Point(69, 82)
        Me.Junl3Btn.Name = "Junl3Btn"
        Me.Junl3Btn.Size = New System.Drawing.Size(51, 49)
        Me.Junl3Btn.TabIndex = 9
        Me.Junl3Btn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Junl3Btn.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button1.Location = New System.Drawing.Point(538, 178)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(108, 102)
        Me.Button1.TabIndex = 10
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button2.Location = New System.Drawing.Point(12, 178)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 102)
        Me.Button2.TabIndex = 11
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblMode
        '
        Me.lblMode.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblMode.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.Fuchsia
        Me.lblMode.Location = New System.Drawing.Point(122, 382)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(397, 30)
        Me.lblMode.TabIndex = 12
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbDraw
        '
        Me.pbDraw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbDraw.BackColor = System.Drawing.Color.Transparent
        Me.pbDraw.BackImage = Nothing
        Me.pbDraw.Location = New System.Drawing.Point(126, 27)
        Me.pbDraw.Name = "pbDraw"
        Me.pbDraw.Size = New System.Drawing.Size(393, 352)
        Me.pbDraw.TabIndex = 3
        Me.pbDraw.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(658, 420)
        Me.Controls.Add(Me.lblMode)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Junl3Btn)
        Me.Controls.Add(Me.Junl2Btn)
        Me.Controls.Add(Me.Junl1Btn)
        Me.Controls.Add(Me.AllJunlBtn)
        Me.Controls.Add(Me.btnPrs)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.menuMain)
        Me.Controls.Add(Me.pbDraw)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuMain
        Me.Name = "frmMain"
        Me.Text = "かやの部屋"
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        CType(Me.pbDraw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuJunl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuJunlAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuRandom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuTopMost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuHelpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbDraw As solbeza.ctrlEntPicBox
    Friend WithEvents btnPrs As System.Windows.Forms.Button
    Friend WithEvents menuTorikomi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllJunlBtn As System.Windows.Forms.RadioButton
    Friend WithEvents Junl1Btn As System.Windows.Forms.RadioButton
    Friend WithEvents Junl2Btn As System.Windows.Forms.RadioButton
    Friend WithEvents Junl3Btn As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label

End Class
