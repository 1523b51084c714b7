Partial Class FMOSCL
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナに必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FMOSCL))
        Me.cmbListFile1 = New System.Windows.Forms.ComboBox
        Me.picBox = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.tsbAllClose = New System.Windows.Forms.ToolStripButton
        Me.tsbVread = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.cmbListFile2 = New System.Windows.Forms.ComboBox
        Me.cmbListFile3 = New System.Windows.Forms.ComboBox
        Me.cmbListFile4 = New System.Windows.Forms.ComboBox
        Me.trkTime = New System.Windows.Forms.TrackBar
        Me.trkVolt = New System.Windows.Forms.TrackBar
        Me.trk0px = New System.Windows.Forms.TrackBar
        Me.trk0py = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkCH1 = New System.Windows.Forms.CheckBox
        Me.chkCH2 = New System.Windows.Forms.CheckBox
        Me.chkCH3 = New System.Windows.Forms.CheckBox
        Me.chkCH4 = New System.Windows.Forms.CheckBox
        Me.lblTDiv = New System.Windows.Forms.Label
        Me.lblVdiv = New System.Windows.Forms.Label
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH1Opn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH2Opn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH3Opn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH4Opn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH1Close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH2Close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH3Close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCH4Close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImgOut = New System.Windows.Forms.ToolStripMenuItem
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optCH1 = New System.Windows.Forms.RadioButton
        Me.optCH2 = New System.Windows.Forms.RadioButton
        Me.optCH3 = New System.Windows.Forms.RadioButton
        Me.optCH4 = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.picStatus = New System.Windows.Forms.PictureBox
        Me.ofdSelectFile = New System.Windows.Forms.OpenFileDialog
        Me.sfdSelectFile = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.chkXmove = New System.Windows.Forms.CheckBox
        Me.trkXMove = New System.Windows.Forms.TrackBar
        Me.btnmnnn = New System.Windows.Forms.Button
        Me.btnmnn = New System.Windows.Forms.Button
        Me.btnmn = New System.Windows.Forms.Button
        Me.btnmppp = New System.Windows.Forms.Button
        Me.btnmpp = New System.Windows.Forms.Button
        Me.btnmp = New System.Windows.Forms.Button
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.trkTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkVolt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trk0px, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trk0py, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.trkXMove, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbListFile1
        '
        Me.cmbListFile1.FormattingEnabled = True
        Me.cmbListFile1.Location = New System.Drawing.Point(4, 62)
        Me.cmbListFile1.Name = "cmbListFile1"
        Me.cmbListFile1.Size = New System.Drawing.Size(200, 20)
        Me.cmbListFile1.TabIndex = 0
        Me.cmbListFile1.TabStop = False
        '
        'picBox
        '
        Me.picBox.BackColor = System.Drawing.SystemColors.WindowText
        Me.picBox.Location = New System.Drawing.Point(125, 95)
        Me.picBox.Name = "picBox"
        Me.picBox.Size = New System.Drawing.Size(540, 440)
        Me.picBox.TabIndex = 1
        Me.picBox.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.tsbAllClose, Me.tsbVread})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 26)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(848, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "データをセーブする"
        '
        'tsbAllClose
        '
        Me.tsbAllClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAllClose.Image = CType(resources.GetObject("tsbAllClose.Image"), System.Drawing.Image)
        Me.tsbAllClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAllClose.Name = "tsbAllClose"
        Me.tsbAllClose.Size = New System.Drawing.Size(23, 22)
        Me.tsbAllClose.Text = "全てを閉じる"
        '
        'tsbVread
        '
        Me.tsbVread.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVread.Image = CType(resources.GetObject("tsbVread.Image"), System.Drawing.Image)
        Me.tsbVread.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVread.Name = "tsbVread"
        Me.tsbVread.Size = New System.Drawing.Size(23, 22)
        Me.tsbVread.Text = "値読取り"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 586)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(848, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'cmbListFile2
        '
        Me.cmbListFile2.FormattingEnabled = True
        Me.cmbListFile2.Location = New System.Drawing.Point(214, 62)
        Me.cmbListFile2.Name = "cmbListFile2"
        Me.cmbListFile2.Size = New System.Drawing.Size(200, 20)
        Me.cmbListFile2.TabIndex = 0
        Me.cmbListFile2.TabStop = False
        '
        'cmbListFile3
        '
        Me.cmbListFile3.Enabled = False
        Me.cmbListFile3.FormattingEnabled = True
        Me.cmbListFile3.Location = New System.Drawing.Point(424, 62)
        Me.cmbListFile3.Name = "cmbListFile3"
        Me.cmbListFile3.Size = New System.Drawing.Size(200, 20)
        Me.cmbListFile3.TabIndex = 0
        Me.cmbListFile3.TabStop = False
        '
        'cmbListFile4
        '
        Me.cmbListFile4.Enabled = False
        Me.cmbListFile4.FormattingEnabled = True
        Me.cmbListFile4.Location = New System.Drawing.Point(634, 62)
        Me.cmbListFile4.Name = "cmbListFile4"
        Me.cmbListFile4.Size = New System.Drawing.Size(200, 20)
        Me.cmbListFile4.TabIndex = 0
        Me.cmbListFile4.TabStop = False
        '
        'trkTime
        '
        Me.trkTime.Location = New System.Drawing.Point(676, 124)
        Me.trkTime.Name = "trkTime"
        Me.trkTime.Size = New System.Drawing.Size(137, 45)
        Me.trkTime.TabIndex = 9
        '
        'trkVolt
        '
        Me.trkVolt.Location = New System.Drawing.Point(676, 187)
        Me.trkVolt.Name = "trkVolt"
        Me.trkVolt.Size = New System.Drawing.Size(137, 45)
        Me.trkVolt.TabIndex = 10
        '
        'trk0px
        '
        Me.trk0px.Location = New System.Drawing.Point(6, 35)
        Me.trk0px.Name = "trk0px"
        Me.trk0px.Size = New System.Drawing.Size(137, 45)
        Me.trk0px.TabIndex = 11
        '
        'trk0py
        '
        Me.trk0py.Location = New System.Drawing.Point(6, 97)
        Me.trk0py.Name = "trk0py"
        Me.trk0py.Size = New System.Drawing.Size(137, 45)
        Me.trk0py.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(691, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "TIME/DIV"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(692, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "VOLTS/DIV"
        '
        'chkCH1
        '
        Me.chkCH1.AutoSize = True
        Me.chkCH1.Location = New System.Drawing.Point(6, 13)
        Me.chkCH1.Name = "chkCH1"
        Me.chkCH1.Size = New System.Drawing.Size(46, 16)
        Me.chkCH1.TabIndex = 15
        Me.chkCH1.Text = "CH1"
        Me.chkCH1.UseVisualStyleBackColor = True
        '
        'chkCH2
        '
        Me.chkCH2.AutoSize = True
        Me.chkCH2.Location = New System.Drawing.Point(6, 28)
        Me.chkCH2.Name = "chkCH2"
        Me.chkCH2.Size = New System.Drawing.Size(46, 16)
        Me.chkCH2.TabIndex = 16
        Me.chkCH2.Text = "CH2"
        Me.chkCH2.UseVisualStyleBackColor = True
        '
        'chkCH3
        '
        Me.chkCH3.AutoSize = True
        Me.chkCH3.Enabled = False
        Me.chkCH3.Location = New System.Drawing.Point(6, 43)
        Me.chkCH3.Name = "chkCH3"
        Me.chkCH3.Size = New System.Drawing.Size(46, 16)
        Me.chkCH3.TabIndex = 17
        Me.chkCH3.Text = "CH3"
        Me.chkCH3.UseVisualStyleBackColor = True
        '
        'chkCH4
        '
        Me.chkCH4.AutoSize = True
        Me.chkCH4.Enabled = False
        Me.chkCH4.Location = New System.Drawing.Point(6, 58)
        Me.chkCH4.Name = "chkCH4"
        Me.chkCH4.Size = New System.Drawing.Size(46, 16)
        Me.chkCH4.TabIndex = 18
        Me.chkCH4.Text = "CH4"
        Me.chkCH4.UseVisualStyleBackColor = True
        '
        'lblTDiv
        '
        Me.lblTDiv.AutoSize = True
        Me.lblTDiv.Location = New System.Drawing.Point(764, 109)
        Me.lblTDiv.Name = "lblTDiv"
        Me.lblTDiv.Size = New System.Drawing.Size(38, 12)
        Me.lblTDiv.TabIndex = 19
        Me.lblTDiv.Text = "Label3"
        '
        'lblVdiv
        '
        Me.lblVdiv.AutoSize = True
        Me.lblVdiv.Location = New System.Drawing.Point(89, 84)
        Me.lblVdiv.Name = "lblVdiv"
        Me.lblVdiv.Size = New System.Drawing.Size(38, 12)
        Me.lblVdiv.TabIndex = 20
        Me.lblVdiv.Text = "Label3"
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(848, 26)
        Me.MenuStrip2.TabIndex = 21
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileClose, Me.mnuImgOut, Me.終了ToolStripMenuItem})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCH1Opn, Me.mnuCH2Opn, Me.mnuCH3Opn, Me.mnuCH4Opn})
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New System.Drawing.Size(190, 22)
        Me.mnuFileOpen.Text = "ファイルを開く(&O)"
        '
        'mnuCH1Opn
        '
        Me.mnuCH1Opn.Name = "mnuCH1Opn"
        Me.mnuCH1Opn.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH1Opn.Text = "CH1(&1)"
        '
        'mnuCH2Opn
        '
        Me.mnuCH2Opn.Name = "mnuCH2Opn"
        Me.mnuCH2Opn.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH2Opn.Text = "CH2(&2)"
        '
        'mnuCH3Opn
        '
        Me.mnuCH3Opn.Enabled = False
        Me.mnuCH3Opn.Name = "mnuCH3Opn"
        Me.mnuCH3Opn.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH3Opn.Text = "CH3(&3)"
        '
        'mnuCH4Opn
        '
        Me.mnuCH4Opn.Enabled = False
        Me.mnuCH4Opn.Name = "mnuCH4Opn"
        Me.mnuCH4Opn.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH4Opn.Text = "CH4(&4)"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCH1Close, Me.mnuCH2Close, Me.mnuCH3Close, Me.mnuCH4Close})
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Size = New System.Drawing.Size(190, 22)
        Me.mnuFileClose.Text = "ファイルを閉じる(&C)"
        '
        'mnuCH1Close
        '
        Me.mnuCH1Close.Name = "mnuCH1Close"
        Me.mnuCH1Close.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH1Close.Text = "CH1(&1)"
        '
        'mnuCH2Close
        '
        Me.mnuCH2Close.Name = "mnuCH2Close"
        Me.mnuCH2Close.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH2Close.Text = "CH2(&2)"
        '
        'mnuCH3Close
        '
        Me.mnuCH3Close.Enabled = False
        Me.mnuCH3Close.Name = "mnuCH3Close"
        Me.mnuCH3Close.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH3Close.Text = "CH3(&3)"
        '
        'mnuCH4Close
        '
        Me.mnuCH4Close.Enabled = False
        Me.mnuCH4Close.Name = "mnuCH4Close"
        Me.mnuCH4Close.Size = New System.Drawing.Size(152, 22)
        Me.mnuCH4Close.Text = "CH4(&4)"
        '
        'mnuImgOut
        '
        Me.mnuImgOut.Enabled = False
        Me.mnuImgOut.Name = "mnuImgOut"
        Me.mnuImgOut.Size = New System.Drawing.Size(190, 22)
        Me.mnuImgOut.Text = "画像出力(&I)"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.終了ToolStripMenuItem.Text = "終了(&X)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblVdiv)
        Me.GroupBox1.Location = New System.Drawing.Point(675, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(161, 148)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "目盛設定"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.trk0px)
        Me.GroupBox2.Controls.Add(Me.trk0py)
        Me.GroupBox2.Location = New System.Drawing.Point(675, 242)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(161, 148)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ゼロ点調整"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 83)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Y-Position"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "X-Position"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkCH1)
        Me.GroupBox3.Controls.Add(Me.chkCH2)
        Me.GroupBox3.Controls.Add(Me.chkCH3)
        Me.GroupBox3.Controls.Add(Me.chkCH4)
        Me.GroupBox3.Location = New System.Drawing.Point(675, 396)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(78, 82)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "表示CH"
        '
        'optCH1
        '
        Me.optCH1.AutoSize = True
        Me.optCH1.Checked = True
        Me.optCH1.Location = New System.Drawing.Point(6, 13)
        Me.optCH1.Name = "optCH1"
        Me.optCH1.Size = New System.Drawing.Size(45, 16)
        Me.optCH1.TabIndex = 25
        Me.optCH1.TabStop = True
        Me.optCH1.Text = "CH1"
        Me.optCH1.UseVisualStyleBackColor = True
        '
        'optCH2
        '
        Me.optCH2.AutoSize = True
        Me.optCH2.Location = New System.Drawing.Point(6, 28)
        Me.optCH2.Name = "optCH2"
        Me.optCH2.Size = New System.Drawing.Size(45, 16)
        Me.optCH2.TabIndex = 26
        Me.optCH2.Text = "CH2"
        Me.optCH2.UseVisualStyleBackColor = True
        '
        'optCH3
        '
        Me.optCH3.AutoSize = True
        Me.optCH3.Enabled = False
        Me.optCH3.Location = New System.Drawing.Point(6, 43)
        Me.optCH3.Name = "optCH3"
        Me.optCH3.Size = New System.Drawing.Size(45, 16)
        Me.optCH3.TabIndex = 27
        Me.optCH3.Text = "CH3"
        Me.optCH3.UseVisualStyleBackColor = True
        '
        'optCH4
        '
        Me.optCH4.AutoSize = True
        Me.optCH4.Enabled = False
        Me.optCH4.Location = New System.Drawing.Point(6, 58)
        Me.optCH4.Name = "optCH4"
        Me.optCH4.Size = New System.Drawing.Size(45, 16)
        Me.optCH4.TabIndex = 28
        Me.optCH4.Text = "CH4"
        Me.optCH4.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optCH4)
        Me.GroupBox4.Controls.Add(Me.optCH1)
        Me.GroupBox4.Controls.Add(Me.optCH2)
        Me.GroupBox4.Controls.Add(Me.optCH3)
        Me.GroupBox4.Location = New System.Drawing.Point(759, 396)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(77, 82)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "設定CH"
        '
        'picStatus
        '
        Me.picStatus.BackColor = System.Drawing.SystemColors.ControlText
        Me.picStatus.Location = New System.Drawing.Point(15, 95)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(110, 440)
        Me.picStatus.TabIndex = 26
        Me.picStatus.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkXmove)
        Me.GroupBox5.Location = New System.Drawing.Point(676, 484)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(160, 51)
        Me.GroupBox5.TabIndex = 27
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "原点平行移動"
        '
        'chkXmove
        '
        Me.chkXmove.AutoSize = True
        Me.chkXmove.Location = New System.Drawing.Point(4, 18)
        Me.chkXmove.Name = "chkXmove"
        Me.chkXmove.Size = New System.Drawing.Size(79, 16)
        Me.chkXmove.TabIndex = 28
        Me.chkXmove.Text = "X方向移動"
        Me.chkXmove.UseVisualStyleBackColor = True
        '
        'trkXMove
        '
        Me.trkXMove.Location = New System.Drawing.Point(142, 541)
        Me.trkXMove.Name = "trkXMove"
        Me.trkXMove.Size = New System.Drawing.Size(570, 45)
        Me.trkXMove.TabIndex = 28
        '
        'btnmnnn
        '
        Me.btnmnnn.Location = New System.Drawing.Point(14, 541)
        Me.btnmnnn.Name = "btnmnnn"
        Me.btnmnnn.Size = New System.Drawing.Size(35, 23)
        Me.btnmnnn.TabIndex = 31
        Me.btnmnnn.Text = "<<<"
        Me.btnmnnn.UseVisualStyleBackColor = True
        '
        'btnmnn
        '
        Me.btnmnn.Location = New System.Drawing.Point(55, 541)
        Me.btnmnn.Name = "btnmnn"
        Me.btnmnn.Size = New System.Drawing.Size(35, 23)
        Me.btnmnn.TabIndex = 30
        Me.btnmnn.Text = "<<"
        Me.btnmnn.UseVisualStyleBackColor = True
        '
        'btnmn
        '
        Me.btnmn.Location = New System.Drawing.Point(97, 541)
        Me.btnmn.Name = "btnmn"
        Me.btnmn.Size = New System.Drawing.Size(35, 23)
        Me.btnmn.TabIndex = 29
        Me.btnmn.Text = "<"
        Me.btnmn.UseVisualStyleBackColor = True
        '
        'btnmppp
        '
        Me.btnmppp.Location = New System.Drawing.Point(801, 541)
        Me.btnmppp.Name = "btnmppp"
        Me.btnmppp.Size = New System.Drawing.Size(35, 23)
        Me.btnmppp.TabIndex = 34
        Me.btnmppp.Text = ">>>"
        Me.btnmppp.UseVisualStyleBackColor = True
        '
        'btnmpp
        '
        Me.btnmpp.Location = New System.Drawing.Point(759, 541)
        Me.btnmpp.Name = "btnmpp"
        Me.btnmpp.Size = New System.Drawing.Size(35, 23)
        Me.btnmpp.TabIndex = 33
        Me.btnmpp.Text = ">>"
        Me.btnmpp.UseVisualStyleBackColor = True
        '
        'btnmp
        '
        Me.btnmp.Location = New System.Drawing.Point(718, 541)
        Me.btnmp.Name = "btnmp"
        Me.btnmp.Size = New System.Drawing.Size(35, 23)
        Me.btnmp.TabIndex = 32
        Me.btnmp.Text = ">"
        Me.btnmp.UseVisualStyleBackColor = True
        '
        'FMOSCL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(848, 608)
        Me.Controls.Add(Me.btnmppp)
        Me.Controls.Add(Me.btnmpp)
        Me.Controls.Add(Me.btnmp)
        Me.Controls.Add(Me.btnmnnn)
        Me.Controls.Add(Me.btnmnn)
        Me.Controls.Add(Me.btnmn)
        Me.Controls.Add(Me.trkXMove)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.picStatus)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblTDiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.trkVolt)
        Me.Controls.Add(Me.trkTime)
        Me.Controls.Add(Me.cmbListFile4)
        Me.Controls.Add(Me.cmbListFile3)
        Me.Controls.Add(Me.cmbListFile2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Controls.Add(Me.picBox)
        Me.Controls.Add(Me.cmbListFile1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FMOSCL"
        Me.Text = "オシロデータViewer Ver.1.0 評価版(2ch限定）"
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.trkTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkVolt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trk0px, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trk0py, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.trkXMove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
