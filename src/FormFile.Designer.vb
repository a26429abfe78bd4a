Partial Class FormFile
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFile))
        Me.TabControlFile = New System.Windows.Forms.TabControl()
        Me.TabPageOpenFile = New System.Windows.Forms.TabPage()
        Me.LabelOpenPartTable = New System.Windows.Forms.Label()
        Me.ButtonOpenPartTable = New System.Windows.Forms.Button()
        Me.txtOpenPartTable = New System.Windows.Forms.TextBox()
        Me.ComboBoxOpenUser = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBoxOpenBoot2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenBoot1 = New System.Windows.Forms.CheckBox()
        Me.LabelNoteOpenFile = New System.Windows.Forms.Label()
        Me.CheckBoxOpenExtCsd = New System.Windows.Forms.CheckBox()
        Me.txtNoteOpenFile = New System.Windows.Forms.TextBox()
        Me.ButtonOpenUser = New System.Windows.Forms.Button()
        Me.txtOpenBoot2 = New System.Windows.Forms.TextBox()
        Me.ButtonOpenExtCsd = New System.Windows.Forms.Button()
        Me.txtOpenBoot1 = New System.Windows.Forms.TextBox()
        Me.ButtonOpenBoot1 = New System.Windows.Forms.Button()
        Me.txtOpenExtCsd = New System.Windows.Forms.TextBox()
        Me.ButtonOpenBoot2 = New System.Windows.Forms.Button()
        Me.CheckBoxOpenUser = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TabPageSaveFile = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBoxSaveBoot2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveBoot1 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBoxSaveExtcsd = New System.Windows.Forms.CheckBox()
        Me.txtNoteSaveFile = New System.Windows.Forms.TextBox()
        Me.ButtonSaveUser = New System.Windows.Forms.Button()
        Me.txtSaveBoot2 = New System.Windows.Forms.TextBox()
        Me.ButtonSaveExtcsd = New System.Windows.Forms.Button()
        Me.txtSaveBoot1 = New System.Windows.Forms.TextBox()
        Me.ButtonSaveBoot1 = New System.Windows.Forms.Button()
        Me.txtSaveExtcsd = New System.Windows.Forms.TextBox()
        Me.txtSaveUser = New System.Windows.Forms.TextBox()
        Me.ButtonSaveBoot2 = New System.Windows.Forms.Button()
        Me.CheckBoxSaveUser = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPageOpenScatteredFile = New System.Windows.Forms.TabPage()
        Me.ComboBoxDeviceName = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboBootSize = New System.Windows.Forms.ComboBox()
        Me.cboUserAreaSectorMax = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtInfo = New System.Windows.Forms.RichTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnOpnePartUserBoot = New System.Windows.Forms.Button()
        Me.btnOpnePartExtCSD = New System.Windows.Forms.Button()
        Me.TextBoxOpnePartUserBoot = New System.Windows.Forms.TextBox()
        Me.txtOpnePartXmlFile = New System.Windows.Forms.TextBox()
        Me.TextBoxOpnePartExtCSD = New System.Windows.Forms.TextBox()
        Me.CheckBoxSelectExtCSD = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSelectUserBoot = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtSaveKey = New System.Windows.Forms.TextBox()
        Me.CheckBoxLockProject = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveOnceTime = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockOption = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockData = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockApp = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockStats = New System.Windows.Forms.CheckBox()
        Me.LabelSaveDevice = New System.Windows.Forms.Label()
        Me.TextBoxSaveDevice = New System.Windows.Forms.TextBox()
        Me.LabelSaveProjectName = New System.Windows.Forms.Label()
        Me.ComboBoxSaveProjectName = New System.Windows.Forms.ComboBox()
        Me.ButtonSaveProject = New System.Windows.Forms.Button()
        Me.LabelSaveProjectNote = New System.Windows.Forms.Label()
        Me.txtSaveProjectNote = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelOpenDeviceName = New System.Windows.Forms.Label()
        Me.TextBoxOpenDevice = New System.Windows.Forms.TextBox()
        Me.LabelOpenProjectName = New System.Windows.Forms.Label()
        Me.ComboBoxOpenProjectName = New System.Windows.Forms.ComboBox()
        Me.ButtonOpenProjectA = New System.Windows.Forms.Button()
        Me.txtOpenKey = New System.Windows.Forms.TextBox()
        Me.CheckBoxOpenLockProject = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockOption = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockData = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockApp = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockStats = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenOneTime = New System.Windows.Forms.CheckBox()
        Me.LabelOpenProjectNote = New System.Windows.Forms.Label()
        Me.txtOpenProject = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBoxCalcFileMd5 = New System.Windows.Forms.CheckBox()
        Me.TabControlFile.SuspendLayout()
        Me.TabPageOpenFile.SuspendLayout()
        Me.TabPageSaveFile.SuspendLayout()
        Me.TabPageOpenScatteredFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlFile
        '
        Me.TabControlFile.Controls.Add(Me.TabPageOpenFile)
        Me.TabControlFile.Controls.Add(Me.TabPageSaveFile)
        Me.TabControlFile.Controls.Add(Me.TabPageOpenScatteredFile)
        Me.TabControlFile.HotTrack = True
        Me.TabControlFile.ItemSize = New System.Drawing.Size(60, 20)
        Me.TabControlFile.Location = New System.Drawing.Point(8, 8)
        Me.TabControlFile.Name = "TabControlFile"
        Me.TabControlFile.Padding = New System.Drawing.Point(8, 4)
        Me.TabControlFile.SelectedIndex = 0
        Me.TabControlFile.Size = New System.Drawing.Size(608, 432)
        Me.TabControlFile.TabIndex = 0
        '
        'TabPageOpenFile
        '
        Me.TabPageOpenFile.Controls.Add(Me.LabelOpenPartTable)
        Me.TabPageOpenFile.Controls.Add(Me.ButtonOpenPartTable)
        Me.TabPageOpenFile.Controls.Add(Me.txtOpenPartTable)
        Me.TabPageOpenFile.Controls.Add(Me.ComboBoxOpenUser)
        Me.TabPageOpenFile.Controls.Add(Me.Label5)
        Me.TabPageOpenFile.Controls.Add(Me.CheckBoxOpenBoot2)
        Me.TabPageOpenFile.Controls.Add(Me.CheckBoxOpenBoot1)
        Me.TabPageOpenFile.Controls.Add(Me.LabelNoteOpenFile)
        Me.TabPageOpenFile.Controls.Add(Me.CheckBoxOpenExtCsd)
        Me.TabPageOpenFile.Controls.Add(Me.txtNoteOpenFile)
        Me.TabPageOpenFile.Controls.Add(Me.ButtonOpenUser)
        Me.TabPageOpenFile.Controls.Add(Me.txtOpenBoot2)
        Me.TabPageOpenFile.Controls.Add(Me.ButtonOpenExtCsd)
        Me.TabPageOpenFile.Controls.Add(Me.txtOpenBoot1)
        Me.TabPageOpenFile.Controls.Add(Me.ButtonOpenBoot1)
        Me.TabPageOpenFile.Controls.Add(Me.txtOpenExtCsd)
        Me.TabPageOpenFile.Controls.Add(Me.ButtonOpenBoot2)
        Me.TabPageOpenFile.Controls.Add(Me.CheckBoxOpenUser)
        Me.TabPageOpenFile.Controls.Add(Me.Label24)
        Me.TabPageOpenFile.Controls.Add(Me.Label25)
        Me.TabPageOpenFile.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenFile.Name = "TabPageOpenFile"
        Me.TabPageOpenFile.Size = New System.Drawing.Size(600, 404)
        Me.TabPageOpenFile.TabIndex = 9
        Me.TabPageOpenFile.Text = "打开文件"
        Me.TabPageOpenFile.UseVisualStyleBackColor = True
        '
        'LabelOpenPartTable
        '
        Me.LabelOpenPartTable.AutoSize = True
        Me.LabelOpenPartTable.Location = New System.Drawing.Point(29, 232)
        Me.LabelOpenPartTable.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenPartTable.Name = "LabelOpenPartTable"
        Me.LabelOpenPartTable.Size = New System.Drawing.Size(41, 12)
        Me.LabelOpenPartTable.TabIndex = 114
        Me.LabelOpenPartTable.Text = "分区表"
        Me.ToolTip1.SetToolTip(Me.LabelOpenPartTable, "适用需要分区表方案的数据文件，浏览打开USER数据文件的分区表...")
        '
        'ButtonOpenPartTable
        '
        Me.ButtonOpenPartTable.Location = New System.Drawing.Point(476, 226)
        Me.ButtonOpenPartTable.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenPartTable.Name = "ButtonOpenPartTable"
        Me.ButtonOpenPartTable.Size = New System.Drawing.Size(108, 24)
        Me.ButtonOpenPartTable.TabIndex = 112
        Me.ButtonOpenPartTable.Text = "浏览文件"
        Me.ToolTip1.SetToolTip(Me.ButtonOpenPartTable, "适用需要分区表方案的数据文件，浏览打开USER数据文件的分区表...")
        Me.ButtonOpenPartTable.UseVisualStyleBackColor = True
        '
        'txtOpenPartTable
        '
        Me.txtOpenPartTable.Location = New System.Drawing.Point(92, 228)
        Me.txtOpenPartTable.Name = "txtOpenPartTable"
        Me.txtOpenPartTable.ReadOnly = True
        Me.txtOpenPartTable.Size = New System.Drawing.Size(372, 21)
        Me.txtOpenPartTable.TabIndex = 113
        '
        'ComboBoxOpenUser
        '
        Me.ComboBoxOpenUser.FormattingEnabled = True
        Me.ComboBoxOpenUser.Location = New System.Drawing.Point(92, 100)
        Me.ComboBoxOpenUser.Name = "ComboBoxOpenUser"
        Me.ComboBoxOpenUser.Size = New System.Drawing.Size(372, 20)
        Me.ComboBoxOpenUser.TabIndex = 107
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(576, 56)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "      eMMC分成多个区域，可分别打开；如果同一文件路径中的文件均采用默认扩展名，可以自动打开全部文件。说" & _
    "明文件自动显示在【数据说明】。某些方案需要打开匹配的分区表文件。"
        '
        'CheckBoxOpenBoot2
        '
        Me.CheckBoxOpenBoot2.AutoSize = True
        Me.CheckBoxOpenBoot2.Location = New System.Drawing.Point(16, 198)
        Me.CheckBoxOpenBoot2.Name = "CheckBoxOpenBoot2"
        Me.CheckBoxOpenBoot2.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxOpenBoot2.TabIndex = 99
        Me.CheckBoxOpenBoot2.Text = "BOOT2"
        Me.CheckBoxOpenBoot2.UseVisualStyleBackColor = True
        Me.CheckBoxOpenBoot2.Visible = False
        '
        'CheckBoxOpenBoot1
        '
        Me.CheckBoxOpenBoot1.AutoSize = True
        Me.CheckBoxOpenBoot1.Location = New System.Drawing.Point(16, 166)
        Me.CheckBoxOpenBoot1.Name = "CheckBoxOpenBoot1"
        Me.CheckBoxOpenBoot1.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxOpenBoot1.TabIndex = 102
        Me.CheckBoxOpenBoot1.Text = "BOOT1"
        Me.CheckBoxOpenBoot1.UseVisualStyleBackColor = True
        Me.CheckBoxOpenBoot1.Visible = False
        '
        'LabelNoteOpenFile
        '
        Me.LabelNoteOpenFile.AutoSize = True
        Me.LabelNoteOpenFile.Location = New System.Drawing.Point(16, 264)
        Me.LabelNoteOpenFile.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelNoteOpenFile.Name = "LabelNoteOpenFile"
        Me.LabelNoteOpenFile.Size = New System.Drawing.Size(53, 12)
        Me.LabelNoteOpenFile.TabIndex = 94
        Me.LabelNoteOpenFile.Text = "数据说明"
        '
        'CheckBoxOpenExtCsd
        '
        Me.CheckBoxOpenExtCsd.AutoSize = True
        Me.CheckBoxOpenExtCsd.Location = New System.Drawing.Point(16, 134)
        Me.CheckBoxOpenExtCsd.Name = "CheckBoxOpenExtCsd"
        Me.CheckBoxOpenExtCsd.Size = New System.Drawing.Size(66, 16)
        Me.CheckBoxOpenExtCsd.TabIndex = 104
        Me.CheckBoxOpenExtCsd.Text = "EXT_CSD"
        Me.CheckBoxOpenExtCsd.UseVisualStyleBackColor = True
        Me.CheckBoxOpenExtCsd.Visible = False
        '
        'txtNoteOpenFile
        '
        Me.txtNoteOpenFile.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtNoteOpenFile.Location = New System.Drawing.Point(16, 284)
        Me.txtNoteOpenFile.Multiline = True
        Me.txtNoteOpenFile.Name = "txtNoteOpenFile"
        Me.txtNoteOpenFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteOpenFile.Size = New System.Drawing.Size(566, 108)
        Me.txtNoteOpenFile.TabIndex = 95
        '
        'ButtonOpenUser
        '
        Me.ButtonOpenUser.Location = New System.Drawing.Point(476, 98)
        Me.ButtonOpenUser.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenUser.Name = "ButtonOpenUser"
        Me.ButtonOpenUser.Size = New System.Drawing.Size(108, 24)
        Me.ButtonOpenUser.TabIndex = 84
        Me.ButtonOpenUser.Text = "浏览文件"
        Me.ButtonOpenUser.UseVisualStyleBackColor = True
        '
        'txtOpenBoot2
        '
        Me.txtOpenBoot2.Location = New System.Drawing.Point(92, 196)
        Me.txtOpenBoot2.Name = "txtOpenBoot2"
        Me.txtOpenBoot2.ReadOnly = True
        Me.txtOpenBoot2.Size = New System.Drawing.Size(372, 21)
        Me.txtOpenBoot2.TabIndex = 97
        Me.txtOpenBoot2.Visible = False
        '
        'ButtonOpenExtCsd
        '
        Me.ButtonOpenExtCsd.Location = New System.Drawing.Point(476, 130)
        Me.ButtonOpenExtCsd.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenExtCsd.Name = "ButtonOpenExtCsd"
        Me.ButtonOpenExtCsd.Size = New System.Drawing.Size(108, 24)
        Me.ButtonOpenExtCsd.TabIndex = 87
        Me.ButtonOpenExtCsd.Text = "浏览文件"
        Me.ButtonOpenExtCsd.UseVisualStyleBackColor = True
        Me.ButtonOpenExtCsd.Visible = False
        '
        'txtOpenBoot1
        '
        Me.txtOpenBoot1.Location = New System.Drawing.Point(92, 164)
        Me.txtOpenBoot1.Name = "txtOpenBoot1"
        Me.txtOpenBoot1.ReadOnly = True
        Me.txtOpenBoot1.Size = New System.Drawing.Size(372, 21)
        Me.txtOpenBoot1.TabIndex = 105
        Me.txtOpenBoot1.Visible = False
        '
        'ButtonOpenBoot1
        '
        Me.ButtonOpenBoot1.Location = New System.Drawing.Point(476, 162)
        Me.ButtonOpenBoot1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenBoot1.Name = "ButtonOpenBoot1"
        Me.ButtonOpenBoot1.Size = New System.Drawing.Size(108, 24)
        Me.ButtonOpenBoot1.TabIndex = 86
        Me.ButtonOpenBoot1.Text = "浏览文件"
        Me.ButtonOpenBoot1.UseVisualStyleBackColor = True
        Me.ButtonOpenBoot1.Visible = False
        '
        'txtOpenExtCsd
        '
        Me.txtOpenExtCsd.Location = New System.Drawing.Point(92, 132)
        Me.txtOpenExtCsd.Name = "txtOpenExtCsd"
        Me.txtOpenExtCsd.ReadOnly = True
        Me.txtOpenExtCsd.Size = New System.Drawing.Size(372, 21)
        Me.txtOpenExtCsd.TabIndex = 101
        Me.txtOpenExtCsd.Visible = False
        '
        'ButtonOpenBoot2
        '
        Me.ButtonOpenBoot2.Location = New System.Drawing.Point(476, 194)
        Me.ButtonOpenBoot2.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenBoot2.Name = "ButtonOpenBoot2"
        Me.ButtonOpenBoot2.Size = New System.Drawing.Size(108, 24)
        Me.ButtonOpenBoot2.TabIndex = 85
        Me.ButtonOpenBoot2.Text = "浏览文件"
        Me.ButtonOpenBoot2.UseVisualStyleBackColor = True
        Me.ButtonOpenBoot2.Visible = False
        '
        'CheckBoxOpenUser
        '
        Me.CheckBoxOpenUser.AutoSize = True
        Me.CheckBoxOpenUser.Location = New System.Drawing.Point(16, 102)
        Me.CheckBoxOpenUser.Name = "CheckBoxOpenUser"
        Me.CheckBoxOpenUser.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxOpenUser.TabIndex = 98
        Me.CheckBoxOpenUser.Text = "USER"
        Me.CheckBoxOpenUser.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(16, 80)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 12)
        Me.Label24.TabIndex = 90
        Me.Label24.Text = "选择区域"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(92, 80)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 12)
        Me.Label25.TabIndex = 92
        Me.Label25.Text = "数据文件"
        '
        'TabPageSaveFile
        '
        Me.TabPageSaveFile.Controls.Add(Me.Label7)
        Me.TabPageSaveFile.Controls.Add(Me.CheckBoxSaveBoot2)
        Me.TabPageSaveFile.Controls.Add(Me.CheckBoxSaveBoot1)
        Me.TabPageSaveFile.Controls.Add(Me.Label8)
        Me.TabPageSaveFile.Controls.Add(Me.CheckBoxSaveExtcsd)
        Me.TabPageSaveFile.Controls.Add(Me.txtNoteSaveFile)
        Me.TabPageSaveFile.Controls.Add(Me.ButtonSaveUser)
        Me.TabPageSaveFile.Controls.Add(Me.txtSaveBoot2)
        Me.TabPageSaveFile.Controls.Add(Me.ButtonSaveExtcsd)
        Me.TabPageSaveFile.Controls.Add(Me.txtSaveBoot1)
        Me.TabPageSaveFile.Controls.Add(Me.ButtonSaveBoot1)
        Me.TabPageSaveFile.Controls.Add(Me.txtSaveExtcsd)
        Me.TabPageSaveFile.Controls.Add(Me.txtSaveUser)
        Me.TabPageSaveFile.Controls.Add(Me.ButtonSaveBoot2)
        Me.TabPageSaveFile.Controls.Add(Me.CheckBoxSaveUser)
        Me.TabPageSaveFile.Controls.Add(Me.Label9)
        Me.TabPageSaveFile.Controls.Add(Me.Label10)
        Me.TabPageSaveFile.Location = New System.Drawing.Point(4, 24)
        Me.TabPageSaveFile.Name = "TabPageSaveFile"
        Me.TabPageSaveFile.Size = New System.Drawing.Size(600, 404)
        Me.TabPageSaveFile.TabIndex = 10
        Me.TabPageSaveFile.Text = "保存文件"
        Me.TabPageSaveFile.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(576, 56)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "      eMMC分成多个分区，可分别保存，但强烈建议全部保存，更理想的是采用镜像保存。【数据说明】可以自行" & _
    "修改编辑，并以.TXT扩展名保存。保存文件时会自动建立目录。"
        '
        'CheckBoxSaveBoot2
        '
        Me.CheckBoxSaveBoot2.AutoSize = True
        Me.CheckBoxSaveBoot2.Location = New System.Drawing.Point(16, 198)
        Me.CheckBoxSaveBoot2.Name = "CheckBoxSaveBoot2"
        Me.CheckBoxSaveBoot2.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxSaveBoot2.TabIndex = 117
        Me.CheckBoxSaveBoot2.Text = "BOOT2"
        Me.CheckBoxSaveBoot2.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveBoot1
        '
        Me.CheckBoxSaveBoot1.AutoSize = True
        Me.CheckBoxSaveBoot1.Location = New System.Drawing.Point(16, 166)
        Me.CheckBoxSaveBoot1.Name = "CheckBoxSaveBoot1"
        Me.CheckBoxSaveBoot1.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxSaveBoot1.TabIndex = 119
        Me.CheckBoxSaveBoot1.Text = "BOOT1"
        Me.CheckBoxSaveBoot1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 264)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "数据说明"
        '
        'CheckBoxSaveExtcsd
        '
        Me.CheckBoxSaveExtcsd.AutoSize = True
        Me.CheckBoxSaveExtcsd.Location = New System.Drawing.Point(16, 134)
        Me.CheckBoxSaveExtcsd.Name = "CheckBoxSaveExtcsd"
        Me.CheckBoxSaveExtcsd.Size = New System.Drawing.Size(66, 16)
        Me.CheckBoxSaveExtcsd.TabIndex = 121
        Me.CheckBoxSaveExtcsd.Text = "EXT_CSD"
        Me.CheckBoxSaveExtcsd.UseVisualStyleBackColor = True
        '
        'txtNoteSaveFile
        '
        Me.txtNoteSaveFile.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtNoteSaveFile.Location = New System.Drawing.Point(16, 284)
        Me.txtNoteSaveFile.Multiline = True
        Me.txtNoteSaveFile.Name = "txtNoteSaveFile"
        Me.txtNoteSaveFile.Size = New System.Drawing.Size(566, 108)
        Me.txtNoteSaveFile.TabIndex = 114
        '
        'ButtonSaveUser
        '
        Me.ButtonSaveUser.Location = New System.Drawing.Point(476, 98)
        Me.ButtonSaveUser.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveUser.Name = "ButtonSaveUser"
        Me.ButtonSaveUser.Size = New System.Drawing.Size(108, 24)
        Me.ButtonSaveUser.TabIndex = 106
        Me.ButtonSaveUser.Text = "浏览文件"
        Me.ButtonSaveUser.UseVisualStyleBackColor = True
        '
        'txtSaveBoot2
        '
        Me.txtSaveBoot2.Location = New System.Drawing.Point(92, 196)
        Me.txtSaveBoot2.Name = "txtSaveBoot2"
        Me.txtSaveBoot2.ReadOnly = True
        Me.txtSaveBoot2.Size = New System.Drawing.Size(372, 21)
        Me.txtSaveBoot2.TabIndex = 115
        '
        'ButtonSaveExtcsd
        '
        Me.ButtonSaveExtcsd.Location = New System.Drawing.Point(476, 130)
        Me.ButtonSaveExtcsd.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveExtcsd.Name = "ButtonSaveExtcsd"
        Me.ButtonSaveExtcsd.Size = New System.Drawing.Size(108, 24)
        Me.ButtonSaveExtcsd.TabIndex = 109
        Me.ButtonSaveExtcsd.Text = "浏览文件"
        Me.ButtonSaveExtcsd.UseVisualStyleBackColor = True
        '
        'txtSaveBoot1
        '
        Me.txtSaveBoot1.Location = New System.Drawing.Point(92, 164)
        Me.txtSaveBoot1.Name = "txtSaveBoot1"
        Me.txtSaveBoot1.ReadOnly = True
        Me.txtSaveBoot1.Size = New System.Drawing.Size(372, 21)
        Me.txtSaveBoot1.TabIndex = 122
        '
        'ButtonSaveBoot1
        '
        Me.ButtonSaveBoot1.Location = New System.Drawing.Point(476, 162)
        Me.ButtonSaveBoot1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveBoot1.Name = "ButtonSaveBoot1"
        Me.ButtonSaveBoot1.Size = New System.Drawing.Size(108, 24)
        Me.ButtonSaveBoot1.TabIndex = 108
        Me.ButtonSaveBoot1.Text = "浏览文件"
        Me.ButtonSaveBoot1.UseVisualStyleBackColor = True
        '
        'txtSaveExtcsd
        '
        Me.txtSaveExtcsd.Location = New System.Drawing.Point(92, 132)
        Me.txtSaveExtcsd.Name = "txtSaveExtcsd"
        Me.txtSaveExtcsd.ReadOnly = True
        Me.txtSaveExtcsd.Size = New System.Drawing.Size(372, 21)
        Me.txtSaveExtcsd.TabIndex = 118
        '
        'txtSaveUser
        '
        Me.txtSaveUser.Location = New System.Drawing.Point(92, 100)
        Me.txtSaveUser.Name = "txtSaveUser"
        Me.txtSaveUser.ReadOnly = True
        Me.txtSaveUser.Size = New System.Drawing.Size(372, 21)
        Me.txtSaveUser.TabIndex = 120
        '
        'ButtonSaveBoot2
        '
        Me.ButtonSaveBoot2.Location = New System.Drawing.Point(476, 194)
        Me.ButtonSaveBoot2.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveBoot2.Name = "ButtonSaveBoot2"
        Me.ButtonSaveBoot2.Size = New System.Drawing.Size(108, 24)
        Me.ButtonSaveBoot2.TabIndex = 107
        Me.ButtonSaveBoot2.Text = "浏览文件"
        Me.ButtonSaveBoot2.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveUser
        '
        Me.CheckBoxSaveUser.AutoSize = True
        Me.CheckBoxSaveUser.Location = New System.Drawing.Point(16, 102)
        Me.CheckBoxSaveUser.Name = "CheckBoxSaveUser"
        Me.CheckBoxSaveUser.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxSaveUser.TabIndex = 116
        Me.CheckBoxSaveUser.Text = "USER"
        Me.CheckBoxSaveUser.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 80)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 110
        Me.Label9.Text = "选择区域"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(92, 80)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 111
        Me.Label10.Text = "数据文件"
        '
        'TabPageOpenScatteredFile
        '
        Me.TabPageOpenScatteredFile.Controls.Add(Me.ComboBoxDeviceName)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label23)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label13)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label22)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.cboBootSize)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.cboUserAreaSectorMax)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label12)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.txtInfo)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label11)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.btnOpnePartUserBoot)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.btnOpnePartExtCSD)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.TextBoxOpnePartUserBoot)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.txtOpnePartXmlFile)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.TextBoxOpnePartExtCSD)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.CheckBoxSelectExtCSD)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.CheckBoxSelectUserBoot)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label3)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label4)
        Me.TabPageOpenScatteredFile.Controls.Add(Me.Label1)
        Me.TabPageOpenScatteredFile.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenScatteredFile.Name = "TabPageOpenScatteredFile"
        Me.TabPageOpenScatteredFile.Size = New System.Drawing.Size(600, 404)
        Me.TabPageOpenScatteredFile.TabIndex = 11
        Me.TabPageOpenScatteredFile.Text = "打开零散文件"
        Me.TabPageOpenScatteredFile.UseVisualStyleBackColor = True
        '
        'ComboBoxDeviceName
        '
        Me.ComboBoxDeviceName.Enabled = False
        Me.ComboBoxDeviceName.FormattingEnabled = True
        Me.ComboBoxDeviceName.Items.AddRange(New Object() {"KMQE10013M-B318", "H9HP52AECMMDAR", "KM3H6001CA-B515", "KM3V6001CM-B705", "H9HP16AECMMDAR", "KMDV6001DM-B620", "H9TQ17ABJTACUR"})
        Me.ComboBoxDeviceName.Location = New System.Drawing.Point(160, 193)
        Me.ComboBoxDeviceName.Name = "ComboBoxDeviceName"
        Me.ComboBoxDeviceName.Size = New System.Drawing.Size(304, 20)
        Me.ComboBoxDeviceName.TabIndex = 149
        Me.ComboBoxDeviceName.Text = "THGBMNG5D1LBAIK/4GB_X4"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(92, 196)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 12)
        Me.Label23.TabIndex = 144
        Me.Label23.Text = "器件型号:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(297, 224)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(59, 12)
        Me.Label13.TabIndex = 145
        Me.Label13.Text = "BOOT容量:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(93, 224)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 12)
        Me.Label22.TabIndex = 146
        Me.Label22.Text = "扇区数目:"
        Me.ToolTip1.SetToolTip(Me.Label22, "Device Density Size \ SECTOR_SIZE_IN_BYTES  USER Area ")
        '
        'cboBootSize
        '
        Me.cboBootSize.Enabled = False
        Me.cboBootSize.FormattingEnabled = True
        Me.cboBootSize.Items.AddRange(New Object() {"100000", "200000", "400000", "800000"})
        Me.cboBootSize.Location = New System.Drawing.Point(364, 220)
        Me.cboBootSize.MaxLength = 11
        Me.cboBootSize.Name = "cboBootSize"
        Me.cboBootSize.Size = New System.Drawing.Size(100, 20)
        Me.cboBootSize.TabIndex = 147
        Me.cboBootSize.Text = "100000"
        '
        'cboUserAreaSectorMax
        '
        Me.cboUserAreaSectorMax.Enabled = False
        Me.cboUserAreaSectorMax.FormattingEnabled = True
        Me.cboUserAreaSectorMax.Items.AddRange(New Object() {"720000", "748000", "774000", "734000", "72C000", "747C000", "E8F6000", "E8F8000"})
        Me.cboUserAreaSectorMax.Location = New System.Drawing.Point(160, 220)
        Me.cboUserAreaSectorMax.MaxLength = 11
        Me.cboUserAreaSectorMax.Name = "cboUserAreaSectorMax"
        Me.cboUserAreaSectorMax.Size = New System.Drawing.Size(100, 20)
        Me.cboUserAreaSectorMax.TabIndex = 148
        Me.cboUserAreaSectorMax.Text = "760000"
        Me.ToolTip1.SetToolTip(Me.cboUserAreaSectorMax, "请根据芯片的用户区域扇区数目输入实际值(SEC_COUNT=USER_SIZE/512)")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 168)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 143
        Me.Label12.Text = "配置文件"
        '
        'txtInfo
        '
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfo.Location = New System.Drawing.Point(16, 276)
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(568, 108)
        Me.txtInfo.TabIndex = 142
        Me.txtInfo.Text = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 256)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 141
        Me.Label11.Text = "操作信息"
        '
        'btnOpnePartUserBoot
        '
        Me.btnOpnePartUserBoot.Location = New System.Drawing.Point(476, 98)
        Me.btnOpnePartUserBoot.Name = "btnOpnePartUserBoot"
        Me.btnOpnePartUserBoot.Size = New System.Drawing.Size(108, 24)
        Me.btnOpnePartUserBoot.TabIndex = 140
        Me.btnOpnePartUserBoot.Text = "选择文件"
        Me.ToolTip1.SetToolTip(Me.btnOpnePartUserBoot, "调用专用文件解析系统工具(MTK6737.exe)解析指定文件...")
        Me.btnOpnePartUserBoot.UseVisualStyleBackColor = True
        '
        'btnOpnePartExtCSD
        '
        Me.btnOpnePartExtCSD.Location = New System.Drawing.Point(476, 130)
        Me.btnOpnePartExtCSD.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOpnePartExtCSD.Name = "btnOpnePartExtCSD"
        Me.btnOpnePartExtCSD.Size = New System.Drawing.Size(108, 24)
        Me.btnOpnePartExtCSD.TabIndex = 138
        Me.btnOpnePartExtCSD.Text = "浏览文件"
        Me.btnOpnePartExtCSD.UseVisualStyleBackColor = True
        '
        'TextBoxOpnePartUserBoot
        '
        Me.TextBoxOpnePartUserBoot.Location = New System.Drawing.Point(92, 100)
        Me.TextBoxOpnePartUserBoot.Name = "TextBoxOpnePartUserBoot"
        Me.TextBoxOpnePartUserBoot.ReadOnly = True
        Me.TextBoxOpnePartUserBoot.Size = New System.Drawing.Size(372, 21)
        Me.TextBoxOpnePartUserBoot.TabIndex = 139
        Me.TextBoxOpnePartUserBoot.Text = " 浏览选择零散文件并填写区域与起始地址后生成配置文件..."
        '
        'txtOpnePartXmlFile
        '
        Me.txtOpnePartXmlFile.Location = New System.Drawing.Point(92, 164)
        Me.txtOpnePartXmlFile.Name = "txtOpnePartXmlFile"
        Me.txtOpnePartXmlFile.ReadOnly = True
        Me.txtOpnePartXmlFile.Size = New System.Drawing.Size(372, 21)
        Me.txtOpnePartXmlFile.TabIndex = 139
        '
        'TextBoxOpnePartExtCSD
        '
        Me.TextBoxOpnePartExtCSD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxOpnePartExtCSD.Location = New System.Drawing.Point(92, 132)
        Me.TextBoxOpnePartExtCSD.Name = "TextBoxOpnePartExtCSD"
        Me.TextBoxOpnePartExtCSD.ReadOnly = True
        Me.TextBoxOpnePartExtCSD.Size = New System.Drawing.Size(372, 21)
        Me.TextBoxOpnePartExtCSD.TabIndex = 139
        Me.TextBoxOpnePartExtCSD.Text = " 如有母片或者设定好的寄存器数据文件可以直接选择导入..."
        '
        'CheckBoxSelectExtCSD
        '
        Me.CheckBoxSelectExtCSD.AutoSize = True
        Me.CheckBoxSelectExtCSD.Location = New System.Drawing.Point(16, 134)
        Me.CheckBoxSelectExtCSD.Name = "CheckBoxSelectExtCSD"
        Me.CheckBoxSelectExtCSD.Size = New System.Drawing.Size(66, 16)
        Me.CheckBoxSelectExtCSD.TabIndex = 137
        Me.CheckBoxSelectExtCSD.Text = "EXT_CSD"
        Me.CheckBoxSelectExtCSD.UseVisualStyleBackColor = True
        '
        'CheckBoxSelectUserBoot
        '
        Me.CheckBoxSelectUserBoot.AutoSize = True
        Me.CheckBoxSelectUserBoot.Checked = True
        Me.CheckBoxSelectUserBoot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSelectUserBoot.Enabled = False
        Me.CheckBoxSelectUserBoot.Location = New System.Drawing.Point(16, 102)
        Me.CheckBoxSelectUserBoot.Name = "CheckBoxSelectUserBoot"
        Me.CheckBoxSelectUserBoot.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxSelectUserBoot.TabIndex = 136
        Me.CheckBoxSelectUserBoot.Text = "USER/BOOT"
        Me.CheckBoxSelectUserBoot.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 134
        Me.Label3.Text = "选择区域"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 80)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 135
        Me.Label4.Text = "数据文件"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(576, 56)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "      支持导入多个零散文件：1）点击【选择文件】浏览零散文件并输入有效的起始地址与区域；2）如果有母片或者" & _
    "设定好的寄存器EXT_CSD数据文件可以浏览打开同时导入；3）根据烧录方案需求先选择器件型号，确定USER扇区数目与BOOT容量；" & _
    "4）点击【确定】把零散文件与寄存器值导入到缓冲区。"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(504, 452)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(108, 28)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "取消(&C)"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(388, 452)
        Me.ButtonOk.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(108, 28)
        Me.ButtonOk.TabIndex = 2
        Me.ButtonOk.Text = "确定(&O)"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtSaveKey
        '
        Me.txtSaveKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveKey.Location = New System.Drawing.Point(16, 144)
        Me.txtSaveKey.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSaveKey.MaxLength = 16
        Me.txtSaveKey.Name = "txtSaveKey"
        Me.txtSaveKey.Size = New System.Drawing.Size(176, 22)
        Me.txtSaveKey.TabIndex = 1
        '
        'CheckBoxLockProject
        '
        Me.CheckBoxLockProject.AutoSize = True
        Me.CheckBoxLockProject.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxLockProject.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxLockProject.Name = "CheckBoxLockProject"
        Me.CheckBoxLockProject.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxLockProject.TabIndex = 0
        Me.CheckBoxLockProject.Text = "加密工程"
        Me.CheckBoxLockProject.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveOnceTime
        '
        Me.CheckBoxSaveOnceTime.AutoSize = True
        Me.CheckBoxSaveOnceTime.Enabled = False
        Me.CheckBoxSaveOnceTime.Location = New System.Drawing.Point(112, 120)
        Me.CheckBoxSaveOnceTime.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveOnceTime.Name = "CheckBoxSaveOnceTime"
        Me.CheckBoxSaveOnceTime.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxSaveOnceTime.TabIndex = 2
        Me.CheckBoxSaveOnceTime.Text = "一次性密码"
        Me.CheckBoxSaveOnceTime.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockOption
        '
        Me.CheckBoxSaveLockOption.AutoSize = True
        Me.CheckBoxSaveLockOption.Location = New System.Drawing.Point(328, 120)
        Me.CheckBoxSaveLockOption.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockOption.Name = "CheckBoxSaveLockOption"
        Me.CheckBoxSaveLockOption.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockOption.TabIndex = 4
        Me.CheckBoxSaveLockOption.Text = "锁定选项"
        Me.CheckBoxSaveLockOption.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockData
        '
        Me.CheckBoxSaveLockData.AutoSize = True
        Me.CheckBoxSaveLockData.Location = New System.Drawing.Point(224, 120)
        Me.CheckBoxSaveLockData.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockData.Name = "CheckBoxSaveLockData"
        Me.CheckBoxSaveLockData.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockData.TabIndex = 3
        Me.CheckBoxSaveLockData.Text = "加密数据"
        Me.CheckBoxSaveLockData.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockApp
        '
        Me.CheckBoxSaveLockApp.AutoSize = True
        Me.CheckBoxSaveLockApp.Location = New System.Drawing.Point(224, 144)
        Me.CheckBoxSaveLockApp.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockApp.Name = "CheckBoxSaveLockApp"
        Me.CheckBoxSaveLockApp.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockApp.TabIndex = 7
        Me.CheckBoxSaveLockApp.Text = "锁定算法"
        Me.CheckBoxSaveLockApp.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockStats
        '
        Me.CheckBoxSaveLockStats.AutoSize = True
        Me.CheckBoxSaveLockStats.Location = New System.Drawing.Point(328, 144)
        Me.CheckBoxSaveLockStats.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockStats.Name = "CheckBoxSaveLockStats"
        Me.CheckBoxSaveLockStats.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockStats.TabIndex = 8
        Me.CheckBoxSaveLockStats.Text = "锁定统计"
        Me.CheckBoxSaveLockStats.UseVisualStyleBackColor = True
        '
        'LabelSaveDevice
        '
        Me.LabelSaveDevice.AutoSize = True
        Me.LabelSaveDevice.Location = New System.Drawing.Point(16, 72)
        Me.LabelSaveDevice.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveDevice.Name = "LabelSaveDevice"
        Me.LabelSaveDevice.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveDevice.TabIndex = 54
        '
        'TextBoxSaveDevice
        '
        Me.TextBoxSaveDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSaveDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxSaveDevice.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxSaveDevice.Name = "TextBoxSaveDevice"
        Me.TextBoxSaveDevice.Size = New System.Drawing.Size(400, 22)
        Me.TextBoxSaveDevice.TabIndex = 53
        Me.TextBoxSaveDevice.TabStop = False
        '
        'LabelSaveProjectName
        '
        Me.LabelSaveProjectName.AutoSize = True
        Me.LabelSaveProjectName.Location = New System.Drawing.Point(16, 24)
        Me.LabelSaveProjectName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveProjectName.Name = "LabelSaveProjectName"
        Me.LabelSaveProjectName.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveProjectName.TabIndex = 55
        '
        'ComboBoxSaveProjectName
        '
        Me.ComboBoxSaveProjectName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxSaveProjectName.FormattingEnabled = True
        Me.ComboBoxSaveProjectName.Location = New System.Drawing.Point(16, 40)
        Me.ComboBoxSaveProjectName.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxSaveProjectName.Name = "ComboBoxSaveProjectName"
        Me.ComboBoxSaveProjectName.Size = New System.Drawing.Size(328, 22)
        Me.ComboBoxSaveProjectName.TabIndex = 56
        '
        'ButtonSaveProject
        '
        Me.ButtonSaveProject.Location = New System.Drawing.Point(352, 40)
        Me.ButtonSaveProject.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveProject.Name = "ButtonSaveProject"
        Me.ButtonSaveProject.Size = New System.Drawing.Size(64, 24)
        Me.ButtonSaveProject.TabIndex = 57
        Me.ButtonSaveProject.Text = "浏览(&B)"
        Me.ButtonSaveProject.UseVisualStyleBackColor = True
        '
        'LabelSaveProjectNote
        '
        Me.LabelSaveProjectNote.AutoSize = True
        Me.LabelSaveProjectNote.Location = New System.Drawing.Point(16, 192)
        Me.LabelSaveProjectNote.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveProjectNote.Name = "LabelSaveProjectNote"
        Me.LabelSaveProjectNote.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveProjectNote.TabIndex = 59
        '
        'txtSaveProjectNote
        '
        Me.txtSaveProjectNote.Location = New System.Drawing.Point(16, 208)
        Me.txtSaveProjectNote.Multiline = True
        Me.txtSaveProjectNote.Name = "txtSaveProjectNote"
        Me.txtSaveProjectNote.Size = New System.Drawing.Size(400, 96)
        Me.txtSaveProjectNote.TabIndex = 60
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 12)
        Me.Label2.TabIndex = 54
        '
        'LabelOpenDeviceName
        '
        Me.LabelOpenDeviceName.AutoSize = True
        Me.LabelOpenDeviceName.Location = New System.Drawing.Point(16, 72)
        Me.LabelOpenDeviceName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenDeviceName.Name = "LabelOpenDeviceName"
        Me.LabelOpenDeviceName.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenDeviceName.TabIndex = 56
        '
        'TextBoxOpenDevice
        '
        Me.TextBoxOpenDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxOpenDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxOpenDevice.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxOpenDevice.Name = "TextBoxOpenDevice"
        Me.TextBoxOpenDevice.Size = New System.Drawing.Size(400, 22)
        Me.TextBoxOpenDevice.TabIndex = 55
        Me.TextBoxOpenDevice.TabStop = False
        '
        'LabelOpenProjectName
        '
        Me.LabelOpenProjectName.AutoSize = True
        Me.LabelOpenProjectName.Location = New System.Drawing.Point(16, 24)
        Me.LabelOpenProjectName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenProjectName.Name = "LabelOpenProjectName"
        Me.LabelOpenProjectName.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenProjectName.TabIndex = 57
        '
        'ComboBoxOpenProjectName
        '
        Me.ComboBoxOpenProjectName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxOpenProjectName.FormattingEnabled = True
        Me.ComboBoxOpenProjectName.Location = New System.Drawing.Point(16, 40)
        Me.ComboBoxOpenProjectName.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxOpenProjectName.Name = "ComboBoxOpenProjectName"
        Me.ComboBoxOpenProjectName.Size = New System.Drawing.Size(328, 22)
        Me.ComboBoxOpenProjectName.TabIndex = 59
        '
        'ButtonOpenProjectA
        '
        Me.ButtonOpenProjectA.Location = New System.Drawing.Point(352, 40)
        Me.ButtonOpenProjectA.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenProjectA.Name = "ButtonOpenProjectA"
        Me.ButtonOpenProjectA.Size = New System.Drawing.Size(64, 24)
        Me.ButtonOpenProjectA.TabIndex = 60
        Me.ButtonOpenProjectA.Text = "浏览(&B)"
        Me.ButtonOpenProjectA.UseVisualStyleBackColor = True
        '
        'txtOpenKey
        '
        Me.txtOpenKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpenKey.Location = New System.Drawing.Point(16, 144)
        Me.txtOpenKey.Margin = New System.Windows.Forms.Padding(2)
        Me.txtOpenKey.MaxLength = 16
        Me.txtOpenKey.Name = "txtOpenKey"
        Me.txtOpenKey.Size = New System.Drawing.Size(176, 22)
        Me.txtOpenKey.TabIndex = 62
        '
        'CheckBoxOpenLockProject
        '
        Me.CheckBoxOpenLockProject.AutoSize = True
        Me.CheckBoxOpenLockProject.Checked = True
        Me.CheckBoxOpenLockProject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockProject.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxOpenLockProject.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockProject.Name = "CheckBoxOpenLockProject"
        Me.CheckBoxOpenLockProject.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockProject.TabIndex = 61
        Me.CheckBoxOpenLockProject.Text = "加密工程"
        Me.CheckBoxOpenLockProject.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockOption
        '
        Me.CheckBoxOpenLockOption.AutoSize = True
        Me.CheckBoxOpenLockOption.Checked = True
        Me.CheckBoxOpenLockOption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockOption.Location = New System.Drawing.Point(328, 120)
        Me.CheckBoxOpenLockOption.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockOption.Name = "CheckBoxOpenLockOption"
        Me.CheckBoxOpenLockOption.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockOption.TabIndex = 64
        Me.CheckBoxOpenLockOption.Text = "锁定选项"
        Me.CheckBoxOpenLockOption.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockData
        '
        Me.CheckBoxOpenLockData.AutoSize = True
        Me.CheckBoxOpenLockData.Checked = True
        Me.CheckBoxOpenLockData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockData.Location = New System.Drawing.Point(224, 120)
        Me.CheckBoxOpenLockData.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockData.Name = "CheckBoxOpenLockData"
        Me.CheckBoxOpenLockData.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockData.TabIndex = 63
        Me.CheckBoxOpenLockData.Text = "加密数据"
        Me.CheckBoxOpenLockData.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockApp
        '
        Me.CheckBoxOpenLockApp.AutoSize = True
        Me.CheckBoxOpenLockApp.Location = New System.Drawing.Point(224, 144)
        Me.CheckBoxOpenLockApp.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockApp.Name = "CheckBoxOpenLockApp"
        Me.CheckBoxOpenLockApp.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockApp.TabIndex = 66
        Me.CheckBoxOpenLockApp.Text = "锁定算法"
        Me.CheckBoxOpenLockApp.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockStats
        '
        Me.CheckBoxOpenLockStats.AutoSize = True
        Me.CheckBoxOpenLockStats.Location = New System.Drawing.Point(328, 144)
        Me.CheckBoxOpenLockStats.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockStats.Name = "CheckBoxOpenLockStats"
        Me.CheckBoxOpenLockStats.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockStats.TabIndex = 65
        Me.CheckBoxOpenLockStats.Text = "锁定统计"
        Me.CheckBoxOpenLockStats.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenOneTime
        '
        Me.CheckBoxOpenOneTime.AutoSize = True
        Me.CheckBoxOpenOneTime.Location = New System.Drawing.Point(112, 120)
        Me.CheckBoxOpenOneTime.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenOneTime.Name = "CheckBoxOpenOneTime"
        Me.CheckBoxOpenOneTime.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxOpenOneTime.TabIndex = 67
        Me.CheckBoxOpenOneTime.Text = "一次性密码"
        Me.CheckBoxOpenOneTime.UseVisualStyleBackColor = True
        '
        'LabelOpenProjectNote
        '
        Me.LabelOpenProjectNote.AutoSize = True
        Me.LabelOpenProjectNote.Location = New System.Drawing.Point(16, 192)
        Me.LabelOpenProjectNote.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenProjectNote.Name = "LabelOpenProjectNote"
        Me.LabelOpenProjectNote.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenProjectNote.TabIndex = 69
        '
        'txtOpenProject
        '
        Me.txtOpenProject.Location = New System.Drawing.Point(16, 208)
        Me.txtOpenProject.Multiline = True
        Me.txtOpenProject.Name = "txtOpenProject"
        Me.txtOpenProject.Size = New System.Drawing.Size(400, 96)
        Me.txtOpenProject.TabIndex = 70
        '
        'CheckBoxCalcFileMd5
        '
        Me.CheckBoxCalcFileMd5.AutoSize = True
        Me.CheckBoxCalcFileMd5.Checked = True
        Me.CheckBoxCalcFileMd5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCalcFileMd5.Location = New System.Drawing.Point(28, 460)
        Me.CheckBoxCalcFileMd5.Name = "CheckBoxCalcFileMd5"
        Me.CheckBoxCalcFileMd5.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxCalcFileMd5.TabIndex = 115
        Me.CheckBoxCalcFileMd5.Text = "计算文件 MD5"
        Me.CheckBoxCalcFileMd5.UseVisualStyleBackColor = True
        '
        'FormFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(622, 489)
        Me.Controls.Add(Me.CheckBoxCalcFileMd5)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TabControlFile)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFile"
        Me.Padding = New System.Windows.Forms.Padding(8, 8, 8, 40)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File"
        Me.TabControlFile.ResumeLayout(False)
        Me.TabPageOpenFile.ResumeLayout(False)
        Me.TabPageOpenFile.PerformLayout()
        Me.TabPageSaveFile.ResumeLayout(False)
        Me.TabPageSaveFile.PerformLayout()
        Me.TabPageOpenScatteredFile.ResumeLayout(False)
        Me.TabPageOpenScatteredFile.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
