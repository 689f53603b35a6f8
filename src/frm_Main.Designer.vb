<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.lblErr = New System.Windows.Forms.Label()
        Me.cmbStyleSelect = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnReference = New System.Windows.Forms.Button()
        Me.rbtCom = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbtTab = New System.Windows.Forms.RadioButton()
        Me.pbxRendou = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblStyleSelect = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        CType(Me.pbxRendou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblErr
        '
        Me.lblErr.AutoSize = True
        Me.lblErr.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblErr.ForeColor = System.Drawing.Color.Red
        Me.lblErr.Location = New System.Drawing.Point(25, 33)
        Me.lblErr.Name = "lblErr"
        Me.lblErr.Size = New System.Drawing.Size(232, 16)
        Me.lblErr.TabIndex = 0
        Me.lblErr.Text = "カラム位置の設定に誤りがあります。"
        '
        'cmbStyleSelect
        '
        Me.cmbStyleSelect.BackColor = System.Drawing.Color.Ivory
        Me.cmbStyleSelect.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbStyleSelect.ForeColor = System.Drawing.Color.Black
        Me.cmbStyleSelect.FormattingEnabled = True
        Me.cmbStyleSelect.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.cmbStyleSelect.Items.AddRange(New Object() {"フォーマットを選択してください。"})
        Me.cmbStyleSelect.Location = New System.Drawing.Point(24, 88)
        Me.cmbStyleSelect.MaxLength = 50
        Me.cmbStyleSelect.Name = "cmbStyleSelect"
        Me.cmbStyleSelect.Size = New System.Drawing.Size(405, 24)
        Me.cmbStyleSelect.TabIndex = 1
        Me.cmbStyleSelect.Text = "フォーマットを選択してください。"
        Me.ToolTip1.SetToolTip(Me.cmbStyleSelect, "フォーマットを選択してください。")
        '
        'ToolTip1
        '
        '
        'btnReference
        '
        Me.btnReference.BackColor = System.Drawing.Color.SlateBlue
        Me.btnReference.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReference.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReference.ForeColor = System.Drawing.Color.White
        Me.btnReference.Location = New System.Drawing.Point(364, 199)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(65, 30)
        Me.btnReference.TabIndex = 6
        Me.btnReference.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.btnReference, "出力ファイルの保存先指定画面を表示します。")
        Me.btnReference.UseVisualStyleBackColor = False
        '
        'rbtCom
        '
        Me.rbtCom.AutoSize = True
        Me.rbtCom.Checked = True
        Me.rbtCom.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtCom.ForeColor = System.Drawing.Color.Black
        Me.rbtCom.Location = New System.Drawing.Point(152, 15)
        Me.rbtCom.Name = "rbtCom"
        Me.rbtCom.Size = New System.Drawing.Size(103, 20)
        Me.rbtCom.TabIndex = 3
        Me.rbtCom.TabStop = True
        Me.rbtCom.Text = "カンマ区切り"
        Me.ToolTip1.SetToolTip(Me.rbtCom, "カンマ区切りを選択します。")
        Me.rbtCom.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "区切り文字選択"
        Me.ToolTip1.SetToolTip(Me.Label1, "区切り文字を選択してください。")
        '
        'rbtTab
        '
        Me.rbtTab.AutoSize = True
        Me.rbtTab.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtTab.ForeColor = System.Drawing.Color.Black
        Me.rbtTab.Location = New System.Drawing.Point(278, 15)
        Me.rbtTab.Name = "rbtTab"
        Me.rbtTab.Size = New System.Drawing.Size(91, 20)
        Me.rbtTab.TabIndex = 4
        Me.rbtTab.TabStop = True
        Me.rbtTab.Text = "タブ区切り"
        Me.ToolTip1.SetToolTip(Me.rbtTab, "タブ区切りを選択します。")
        Me.rbtTab.UseVisualStyleBackColor = True
        '
        'pbxRendou
        '
        Me.pbxRendou.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxRendou.Image = CType(resources.GetObject("pbxRendou.Image"), System.Drawing.Image)
        Me.pbxRendou.Location = New System.Drawing.Point(24, 247)
        Me.pbxRendou.Name = "pbxRendou"
        Me.pbxRendou.Size = New System.Drawing.Size(405, 71)
        Me.pbxRendou.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxRendou.TabIndex = 22
        Me.pbxRendou.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxRendou, "指定の内容で連動データを作成します。")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rbtTab)
        Me.GroupBox1.Controls.Add(Me.rbtCom)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(405, 45)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Aquamarine
        Me.MenuStrip1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmClose, Me.tsmSetting, Me.tsmVersion})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(454, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmClose
        '
        Me.tsmClose.BackColor = System.Drawing.Color.Aquamarine
        Me.tsmClose.ForeColor = System.Drawing.Color.Black
        Me.tsmClose.Name = "tsmClose"
        Me.tsmClose.Size = New System.Drawing.Size(79, 20)
        Me.tsmClose.Text = "　終　了　"
        Me.tsmClose.ToolTipText = "連動くんを終了します。"
        '
        'tsmSetting
        '
        Me.tsmSetting.Name = "tsmSetting"
        Me.tsmSetting.Size = New System.Drawing.Size(112, 20)
        Me.tsmSetting.Text = "フォーマット設定"
        Me.tsmSetting.ToolTipText = "出力データのフォーマット設定画面を表示します。"
        '
        'tsmVersion
        '
        Me.tsmVersion.Name = "tsmVersion"
        Me.tsmVersion.Size = New System.Drawing.Size(105, 20)
        Me.tsmVersion.Text = "バージョン情報"
        Me.tsmVersion.ToolTipText = "バージョン情報画面を表示します。"
        '
        'txtFileName
        '
        Me.txtFileName.BackColor = System.Drawing.Color.Ivory
        Me.txtFileName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFileName.ForeColor = System.Drawing.Color.Black
        Me.txtFileName.Location = New System.Drawing.Point(26, 203)
        Me.txtFileName.MaxLength = 100
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(325, 23)
        Me.txtFileName.TabIndex = 5
        Me.txtFileName.Text = "出力先を指定します。"
        '
        'lblStyleSelect
        '
        Me.lblStyleSelect.AutoSize = True
        Me.lblStyleSelect.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStyleSelect.Location = New System.Drawing.Point(25, 67)
        Me.lblStyleSelect.Name = "lblStyleSelect"
        Me.lblStyleSelect.Size = New System.Drawing.Size(200, 16)
        Me.lblStyleSelect.TabIndex = 23
        Me.lblStyleSelect.Text = "フォーマットを選択してください。"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(27, 181)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(239, 16)
        Me.lblFileName.TabIndex = 24
        Me.lblFileName.Text = "ファイルの出力先を指定してください。"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(3, 325)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(451, 23)
        Me.lblName.TabIndex = 25
        Me.lblName.Text = "お客様名を表示"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(284, 33)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(163, 12)
        Me.LinkLabel1.TabIndex = 26
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "正規版のご購入はこちらから！"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(454, 347)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblStyleSelect)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.cmbStyleSelect)
        Me.Controls.Add(Me.lblErr)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.pbxRendou)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(470, 385)
        Me.MinimumSize = New System.Drawing.Size(470, 385)
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "「連動くん」 Pro（Ver 0.0）"
        CType(Me.pbxRendou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblErr As System.Windows.Forms.Label
    Friend WithEvents cmbStyleSelect As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents rbtCom As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtTab As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tsmVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbxRendou As System.Windows.Forms.PictureBox
    Friend WithEvents lblStyleSelect As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
