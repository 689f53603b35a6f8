<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Setup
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Setup))
        Me.DataSet0 = New System.Data.DataSet()
        Me.DataTable0 = New System.Data.DataTable()
        Me.DataColumn1 = New System.Data.DataColumn()
        Me.DataColumn2 = New System.Data.DataColumn()
        Me.DataColumn3 = New System.Data.DataColumn()
        Me.DataColumn4 = New System.Data.DataColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btndecide = New System.Windows.Forms.Button()
        Me.btnInput = New System.Windows.Forms.Button()
        Me.btnOutput = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.GroupBox2_1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbtTab = New System.Windows.Forms.RadioButton()
        Me.rbtCom = New System.Windows.Forms.RadioButton()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.txtIdentifier = New System.Windows.Forms.TextBox()
        Me.cmbStyleSelect = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvMeisai = New RENDOUKUN.DataGridViewEx()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblErrMsg = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmInsertRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.番号 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.項目名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.設定内容 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.設定値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataSet0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2_1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataSet0
        '
        Me.DataSet0.DataSetName = "NewDataSet"
        Me.DataSet0.Tables.AddRange(New System.Data.DataTable() {Me.DataTable0})
        '
        'DataTable0
        '
        Me.DataTable0.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn3, Me.DataColumn4})
        Me.DataTable0.TableName = "Table1"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "番号"
        '
        'DataColumn2
        '
        Me.DataColumn2.Caption = "項目名"
        Me.DataColumn2.ColumnName = "項目名"
        '
        'DataColumn3
        '
        Me.DataColumn3.Caption = "設定内容"
        Me.DataColumn3.ColumnName = "設定内容"
        '
        'DataColumn4
        '
        Me.DataColumn4.Caption = "設定値"
        Me.DataColumn4.ColumnName = "設定値"
        '
        'btnRegister
        '
        Me.btnRegister.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnRegister.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRegister.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRegister.ForeColor = System.Drawing.Color.White
        Me.btnRegister.Location = New System.Drawing.Point(661, 590)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(100, 32)
        Me.btnRegister.TabIndex = 15
        Me.btnRegister.Text = "F12 登録"
        Me.ToolTip1.SetToolTip(Me.btnRegister, "表示中の内容で設定ファイルを登録します。")
        Me.btnRegister.UseVisualStyleBackColor = False
        '
        'btnQuit
        '
        Me.btnQuit.BackColor = System.Drawing.Color.Magenta
        Me.btnQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnQuit.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnQuit.ForeColor = System.Drawing.Color.White
        Me.btnQuit.Location = New System.Drawing.Point(65, 590)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(100, 32)
        Me.btnQuit.TabIndex = 11
        Me.btnQuit.Text = "F1 戻る"
        Me.ToolTip1.SetToolTip(Me.btnQuit, "フォーマット選択に戻ります。")
        Me.btnQuit.UseVisualStyleBackColor = False
        '
        'btndecide
        '
        Me.btndecide.BackColor = System.Drawing.Color.DarkCyan
        Me.btndecide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btndecide.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btndecide.ForeColor = System.Drawing.Color.White
        Me.btndecide.Location = New System.Drawing.Point(454, 20)
        Me.btndecide.Name = "btndecide"
        Me.btndecide.Size = New System.Drawing.Size(100, 32)
        Me.btndecide.TabIndex = 3
        Me.btndecide.Text = "F12 決定"
        Me.ToolTip1.SetToolTip(Me.btndecide, "選択したフォーマットの設定内容を展開します。")
        Me.btndecide.UseVisualStyleBackColor = False
        '
        'btnInput
        '
        Me.btnInput.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnInput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInput.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnInput.ForeColor = System.Drawing.Color.White
        Me.btnInput.Location = New System.Drawing.Point(215, 590)
        Me.btnInput.Name = "btnInput"
        Me.btnInput.Size = New System.Drawing.Size(100, 32)
        Me.btnInput.TabIndex = 12
        Me.btnInput.Text = "F5 取込"
        Me.ToolTip1.SetToolTip(Me.btnInput, "csv形式の設定ファイルを取り込むことができます。")
        Me.btnInput.UseVisualStyleBackColor = False
        '
        'btnOutput
        '
        Me.btnOutput.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnOutput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOutput.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOutput.ForeColor = System.Drawing.Color.White
        Me.btnOutput.Location = New System.Drawing.Point(361, 590)
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(100, 32)
        Me.btnOutput.TabIndex = 13
        Me.btnOutput.Text = "F6 出力"
        Me.ToolTip1.SetToolTip(Me.btnOutput, "設定ファイルをcsv形式で保存することができます。")
        Me.btnOutput.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.Location = New System.Drawing.Point(512, 590)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(100, 32)
        Me.btnDelete.TabIndex = 14
        Me.btnDelete.Text = "F8 削除"
        Me.ToolTip1.SetToolTip(Me.btnDelete, "表示中の設定ファイルを削除します。")
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'GroupBox2_1
        '
        Me.GroupBox2_1.Controls.Add(Me.Label1)
        Me.GroupBox2_1.Controls.Add(Me.rbtTab)
        Me.GroupBox2_1.Controls.Add(Me.rbtCom)
        Me.GroupBox2_1.Location = New System.Drawing.Point(455, 21)
        Me.GroupBox2_1.Name = "GroupBox2_1"
        Me.GroupBox2_1.Size = New System.Drawing.Size(315, 43)
        Me.GroupBox2_1.TabIndex = 6
        Me.GroupBox2_1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2_1, "区切り文字を選択してください。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "区切り文字"
        Me.ToolTip1.SetToolTip(Me.Label1, "区切り文字を選択してください。")
        '
        'rbtTab
        '
        Me.rbtTab.AutoSize = True
        Me.rbtTab.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtTab.ForeColor = System.Drawing.Color.Black
        Me.rbtTab.Location = New System.Drawing.Point(216, 14)
        Me.rbtTab.Name = "rbtTab"
        Me.rbtTab.Size = New System.Drawing.Size(91, 20)
        Me.rbtTab.TabIndex = 8
        Me.rbtTab.Text = "タブ区切り"
        Me.ToolTip1.SetToolTip(Me.rbtTab, "タブ区切りを選択します。")
        Me.rbtTab.UseVisualStyleBackColor = True
        '
        'rbtCom
        '
        Me.rbtCom.AutoSize = True
        Me.rbtCom.Checked = True
        Me.rbtCom.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtCom.ForeColor = System.Drawing.Color.Black
        Me.rbtCom.Location = New System.Drawing.Point(103, 14)
        Me.rbtCom.Name = "rbtCom"
        Me.rbtCom.Size = New System.Drawing.Size(103, 20)
        Me.rbtCom.TabIndex = 7
        Me.rbtCom.TabStop = True
        Me.rbtCom.Text = "カンマ区切り"
        Me.ToolTip1.SetToolTip(Me.rbtCom, "カンマ区切りを選択します。")
        Me.rbtCom.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.BackColor = System.Drawing.Color.Ivory
        Me.txtFileName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFileName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFileName.Location = New System.Drawing.Point(20, 37)
        Me.txtFileName.MaxLength = 100
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(405, 23)
        Me.txtFileName.TabIndex = 5
        Me.txtFileName.Text = "フォーマット名称"
        Me.ToolTip1.SetToolTip(Me.txtFileName, "フォーマット名称を入力してください。")
        '
        'txtIdentifier
        '
        Me.txtIdentifier.BackColor = System.Drawing.SystemColors.Window
        Me.txtIdentifier.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIdentifier.Location = New System.Drawing.Point(681, 70)
        Me.txtIdentifier.MaxLength = 3
        Me.txtIdentifier.Name = "txtIdentifier"
        Me.txtIdentifier.Size = New System.Drawing.Size(57, 23)
        Me.txtIdentifier.TabIndex = 9
        Me.txtIdentifier.Text = "CSV"
        Me.txtIdentifier.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtIdentifier, "英字3桁で入力してください。")
        '
        'cmbStyleSelect
        '
        Me.cmbStyleSelect.BackColor = System.Drawing.Color.Ivory
        Me.cmbStyleSelect.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbStyleSelect.FormattingEnabled = True
        Me.cmbStyleSelect.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.cmbStyleSelect.Items.AddRange(New Object() {"フォーマットを選択してください。"})
        Me.cmbStyleSelect.Location = New System.Drawing.Point(20, 25)
        Me.cmbStyleSelect.MaxLength = 50
        Me.cmbStyleSelect.Name = "cmbStyleSelect"
        Me.cmbStyleSelect.Size = New System.Drawing.Size(405, 24)
        Me.cmbStyleSelect.TabIndex = 2
        Me.cmbStyleSelect.Text = "フォーマットを選択してください。"
        Me.ToolTip1.SetToolTip(Me.cmbStyleSelect, "フォーマットを選択してください。")
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(48, 606)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvMeisai)
        Me.GroupBox2.Controls.Add(Me.GroupBox2_1)
        Me.GroupBox2.Controls.Add(Me.txtFileName)
        Me.GroupBox2.Controls.Add(Me.lblFileName)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtIdentifier)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(788, 469)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'dgvMeisai
        '
        Me.dgvMeisai.AllowDrop = True
        Me.dgvMeisai.AllowUserToResizeRows = False
        Me.dgvMeisai.AutoGenerateColumns = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMeisai.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMeisai.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMeisai.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.番号, Me.項目名, Me.設定内容, Me.設定値})
        Me.dgvMeisai.DataSource = Me.DataSet0
        Me.dgvMeisai.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgvMeisai.Location = New System.Drawing.Point(20, 109)
        Me.dgvMeisai.Name = "dgvMeisai"
        Me.dgvMeisai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dgvMeisai.RowHeadersWidth = 24
        Me.dgvMeisai.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMeisai.RowTemplate.Height = 21
        Me.dgvMeisai.Size = New System.Drawing.Size(748, 340)
        Me.dgvMeisai.TabIndex = 10
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(20, 16)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(107, 16)
        Me.lblFileName.TabIndex = 18
        Me.lblFileName.Text = "フォーマット名称"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(529, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "連動ファイルの修飾子"
        '
        'lblErrMsg
        '
        Me.lblErrMsg.AutoSize = True
        Me.lblErrMsg.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblErrMsg.ForeColor = System.Drawing.Color.Red
        Me.lblErrMsg.Location = New System.Drawing.Point(42, 84)
        Me.lblErrMsg.Name = "lblErrMsg"
        Me.lblErrMsg.Size = New System.Drawing.Size(309, 16)
        Me.lblErrMsg.TabIndex = 17
        Me.lblErrMsg.Text = "ここにエラーがあった時にメッセージを表示します。"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCut, Me.tsmCopy, Me.tsmPaste, Me.tsmInsertRows, Me.tsmDeleteRows})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 114)
        '
        'tsmCut
        '
        Me.tsmCut.Enabled = False
        Me.tsmCut.Name = "tsmCut"
        Me.tsmCut.Size = New System.Drawing.Size(136, 22)
        Me.tsmCut.Text = "切り取り"
        Me.tsmCut.Visible = False
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.ShortcutKeyDisplayString = ""
        Me.tsmCopy.Size = New System.Drawing.Size(136, 22)
        Me.tsmCopy.Text = "コピー"
        '
        'tsmPaste
        '
        Me.tsmPaste.Name = "tsmPaste"
        Me.tsmPaste.Size = New System.Drawing.Size(136, 22)
        Me.tsmPaste.Text = "貼り付け"
        '
        'tsmInsertRows
        '
        Me.tsmInsertRows.Name = "tsmInsertRows"
        Me.tsmInsertRows.Size = New System.Drawing.Size(136, 22)
        Me.tsmInsertRows.Text = "空白行挿入"
        '
        'tsmDeleteRows
        '
        Me.tsmDeleteRows.Name = "tsmDeleteRows"
        Me.tsmDeleteRows.Size = New System.Drawing.Size(136, 22)
        Me.tsmDeleteRows.Text = "行削除"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbStyleSelect)
        Me.GroupBox1.Controls.Add(Me.btndecide)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(18, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(788, 65)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "フォーマットを選択してください。"
        '
        '番号
        '
        Me.番号.DataPropertyName = "番号"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.番号.DefaultCellStyle = DataGridViewCellStyle2
        Me.番号.Frozen = True
        Me.番号.HeaderText = "No"
        Me.番号.MaxInputLength = 5
        Me.番号.Name = "番号"
        Me.番号.ReadOnly = True
        Me.番号.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.番号.Width = 45
        '
        '項目名
        '
        Me.項目名.DataPropertyName = "項目名"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.項目名.DefaultCellStyle = DataGridViewCellStyle3
        Me.項目名.HeaderText = "項目名"
        Me.項目名.MaxInputLength = 100
        Me.項目名.Name = "項目名"
        Me.項目名.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.項目名.Width = 320
        '
        '設定内容
        '
        Me.設定内容.DataPropertyName = "設定内容"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.設定内容.DefaultCellStyle = DataGridViewCellStyle4
        Me.設定内容.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.設定内容.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.設定内容.HeaderText = "設定内容"
        Me.設定内容.Items.AddRange(New Object() {"セル位置", "固定値", "ナンバリング"})
        Me.設定内容.Name = "設定内容"
        Me.設定内容.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        '設定値
        '
        Me.設定値.DataPropertyName = "設定値"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.NullValue = "A,1"
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.設定値.DefaultCellStyle = DataGridViewCellStyle5
        Me.設定値.HeaderText = "設定値"
        Me.設定値.MaxInputLength = 200
        Me.設定値.Name = "設定値"
        Me.設定値.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.設定値.Width = 240
        '
        'Frm_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(827, 642)
        Me.Controls.Add(Me.btnOutput)
        Me.Controls.Add(Me.btnInput)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblErrMsg)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRegister)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(843, 680)
        Me.MinimumSize = New System.Drawing.Size(843, 680)
        Me.Name = "Frm_Setup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "「連動くん」 Pro - 設定画面"
        CType(Me.DataSet0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2_1.ResumeLayout(False)
        Me.GroupBox2_1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgvMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DataSet0 As System.Data.DataSet
    Friend WithEvents DataTable0 As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btndecide As System.Windows.Forms.Button
    Friend WithEvents btnInput As System.Windows.Forms.Button
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblErrMsg As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmInsertRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgvMeisai As RENDOUKUN.DataGridViewEx
    Friend WithEvents cmbStyleSelect As System.Windows.Forms.ComboBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2_1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbtTab As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCom As System.Windows.Forms.RadioButton
    Friend WithEvents txtIdentifier As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents 番号 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 項目名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 設定内容 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents 設定値 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
