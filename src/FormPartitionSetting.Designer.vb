<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPartitionSetting
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.TextBoxPM1 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM2 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM3 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM4 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBoxPM5 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBoxPM6 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TextBoxPM7 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBoxStartBlock1 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock2 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock3 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock4 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock8 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock5 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock6 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock7 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.TextBoxPM8 = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ComboBox16 = New System.Windows.Forms.ComboBox()
        Me.ComboBox15 = New System.Windows.Forms.ComboBox()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.TextBoxPM9 = New System.Windows.Forms.TextBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.TextBoxPM10 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock16 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TextBoxStartBlock15 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM11 = New System.Windows.Forms.TextBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.TextBoxPM16 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM12 = New System.Windows.Forms.TextBox()
        Me.TextBoxPM15 = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.TextBoxPM13 = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.TextBoxPM14 = New System.Windows.Forms.TextBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.TextBoxStartBlock9 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock10 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock11 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock12 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock13 = New System.Windows.Forms.TextBox()
        Me.TextBoxStartBlock14 = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWork = New System.ComponentModel.BackgroundWorker()
        Me.ButtonPartMerge = New System.Windows.Forms.Button()
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 448)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Source Files"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel3)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 17)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(562, 428)
        Me.FlowLayoutPanel1.TabIndex = 11
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ComboBox8)
        Me.Panel2.Controls.Add(Me.ComboBox7)
        Me.Panel2.Controls.Add(Me.ComboBox6)
        Me.Panel2.Controls.Add(Me.ComboBox5)
        Me.Panel2.Controls.Add(Me.ComboBox4)
        Me.Panel2.Controls.Add(Me.ComboBox3)
        Me.Panel2.Controls.Add(Me.ComboBox2)
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.CheckBox2)
        Me.Panel2.Controls.Add(Me.CheckBox3)
        Me.Panel2.Controls.Add(Me.CheckBox4)
        Me.Panel2.Controls.Add(Me.TextBoxPM1)
        Me.Panel2.Controls.Add(Me.TextBoxPM2)
        Me.Panel2.Controls.Add(Me.TextBoxPM3)
        Me.Panel2.Controls.Add(Me.TextBoxPM4)
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button7)
        Me.Panel2.Controls.Add(Me.TextBoxPM5)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.TextBoxPM6)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.TextBoxPM7)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.CheckBox5)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.CheckBox6)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.CheckBox7)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock1)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock2)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock3)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock4)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock8)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock5)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock6)
        Me.Panel2.Controls.Add(Me.TextBoxStartBlock7)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.CheckBox8)
        Me.Panel2.Controls.Add(Me.TextBoxPM8)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(553, 213)
        Me.Panel2.TabIndex = 11
        '
        'ComboBox8
        '
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox8.Location = New System.Drawing.Point(492, 190)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox8.TabIndex = 26
        Me.ComboBox8.Text = "USER"
        '
        'ComboBox7
        '
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox7.Location = New System.Drawing.Point(492, 166)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox7.TabIndex = 26
        Me.ComboBox7.Text = "USER"
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox6.Location = New System.Drawing.Point(492, 142)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox6.TabIndex = 26
        Me.ComboBox6.Text = "USER"
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox5.Location = New System.Drawing.Point(492, 118)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox5.TabIndex = 26
        Me.ComboBox5.Text = "USER"
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox4.Location = New System.Drawing.Point(492, 94)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox4.TabIndex = 26
        Me.ComboBox4.Text = "USER"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox3.Location = New System.Drawing.Point(492, 70)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox3.TabIndex = 26
        Me.ComboBox3.Text = "USER"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox2.Location = New System.Drawing.Point(492, 46)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox2.TabIndex = 26
        Me.ComboBox2.Text = "USER"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox1.Location = New System.Drawing.Point(492, 22)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox1.TabIndex = 26
        Me.ComboBox1.Text = "BOOT1"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(4, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "File 01"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(4, 48)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "File 02"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(4, 72)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "File 03"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(4, 96)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "File 04"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'TextBoxPM1
        '
        Me.TextBoxPM1.Location = New System.Drawing.Point(76, 22)
        Me.TextBoxPM1.Name = "TextBoxPM1"
        Me.TextBoxPM1.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM1.TabIndex = 4
        '
        'TextBoxPM2
        '
        Me.TextBoxPM2.Location = New System.Drawing.Point(76, 46)
        Me.TextBoxPM2.Name = "TextBoxPM2"
        Me.TextBoxPM2.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM2.TabIndex = 5
        '
        'TextBoxPM3
        '
        Me.TextBoxPM3.Location = New System.Drawing.Point(76, 70)
        Me.TextBoxPM3.Name = "TextBoxPM3"
        Me.TextBoxPM3.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM3.TabIndex = 6
        '
        'TextBoxPM4
        '
        Me.TextBoxPM4.Location = New System.Drawing.Point(76, 94)
        Me.TextBoxPM4.Name = "TextBoxPM4"
        Me.TextBoxPM4.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM4.TabIndex = 7
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(316, 190)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(72, 21)
        Me.Button8.TabIndex = 25
        Me.Button8.Text = "Browse"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(400, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Offset(H)"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(316, 166)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(72, 21)
        Me.Button7.TabIndex = 25
        Me.Button7.Text = "Browse"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TextBoxPM5
        '
        Me.TextBoxPM5.Location = New System.Drawing.Point(76, 118)
        Me.TextBoxPM5.Name = "TextBoxPM5"
        Me.TextBoxPM5.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM5.TabIndex = 9
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(316, 142)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(72, 21)
        Me.Button6.TabIndex = 25
        Me.Button6.Text = "Browse"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TextBoxPM6
        '
        Me.TextBoxPM6.Location = New System.Drawing.Point(76, 142)
        Me.TextBoxPM6.Name = "TextBoxPM6"
        Me.TextBoxPM6.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM6.TabIndex = 10
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(316, 118)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(72, 21)
        Me.Button5.TabIndex = 25
        Me.Button5.Text = "Browse"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TextBoxPM7
        '
        Me.TextBoxPM7.Location = New System.Drawing.Point(76, 166)
        Me.TextBoxPM7.Name = "TextBoxPM7"
        Me.TextBoxPM7.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM7.TabIndex = 11
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(316, 94)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 21)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "Browse"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(4, 120)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox5.TabIndex = 21
        Me.CheckBox5.Text = "File 05"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(316, 70)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 21)
        Me.Button3.TabIndex = 25
        Me.Button3.Text = "Browse"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(4, 144)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox6.TabIndex = 21
        Me.CheckBox6.Text = "File 06"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(316, 46)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 21)
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(4, 168)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox7.TabIndex = 21
        Me.CheckBox7.Text = "File 07"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(316, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 21)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBoxStartBlock1
        '
        Me.TextBoxStartBlock1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxStartBlock1.Location = New System.Drawing.Point(396, 22)
        Me.TextBoxStartBlock1.Name = "TextBoxStartBlock1"
        Me.TextBoxStartBlock1.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock1.TabIndex = 22
        Me.TextBoxStartBlock1.WordWrap = False
        '
        'TextBoxStartBlock2
        '
        Me.TextBoxStartBlock2.Location = New System.Drawing.Point(396, 46)
        Me.TextBoxStartBlock2.Name = "TextBoxStartBlock2"
        Me.TextBoxStartBlock2.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock2.TabIndex = 22
        '
        'TextBoxStartBlock3
        '
        Me.TextBoxStartBlock3.Location = New System.Drawing.Point(396, 70)
        Me.TextBoxStartBlock3.Name = "TextBoxStartBlock3"
        Me.TextBoxStartBlock3.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock3.TabIndex = 22
        '
        'TextBoxStartBlock4
        '
        Me.TextBoxStartBlock4.Location = New System.Drawing.Point(396, 94)
        Me.TextBoxStartBlock4.Name = "TextBoxStartBlock4"
        Me.TextBoxStartBlock4.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock4.TabIndex = 22
        '
        'TextBoxStartBlock8
        '
        Me.TextBoxStartBlock8.Location = New System.Drawing.Point(396, 190)
        Me.TextBoxStartBlock8.Name = "TextBoxStartBlock8"
        Me.TextBoxStartBlock8.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock8.TabIndex = 22
        '
        'TextBoxStartBlock5
        '
        Me.TextBoxStartBlock5.Location = New System.Drawing.Point(396, 118)
        Me.TextBoxStartBlock5.Name = "TextBoxStartBlock5"
        Me.TextBoxStartBlock5.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock5.TabIndex = 22
        '
        'TextBoxStartBlock6
        '
        Me.TextBoxStartBlock6.Location = New System.Drawing.Point(396, 142)
        Me.TextBoxStartBlock6.Name = "TextBoxStartBlock6"
        Me.TextBoxStartBlock6.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock6.TabIndex = 22
        '
        'TextBoxStartBlock7
        '
        Me.TextBoxStartBlock7.Location = New System.Drawing.Point(396, 166)
        Me.TextBoxStartBlock7.Name = "TextBoxStartBlock7"
        Me.TextBoxStartBlock7.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock7.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(496, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Area"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(320, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Open"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "File Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Check No."
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(4, 192)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox8.TabIndex = 21
        Me.CheckBox8.Text = "File 08"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'TextBoxPM8
        '
        Me.TextBoxPM8.Location = New System.Drawing.Point(76, 190)
        Me.TextBoxPM8.Name = "TextBoxPM8"
        Me.TextBoxPM8.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM8.TabIndex = 12
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ComboBox16)
        Me.Panel3.Controls.Add(Me.ComboBox15)
        Me.Panel3.Controls.Add(Me.ComboBox14)
        Me.Panel3.Controls.Add(Me.ComboBox13)
        Me.Panel3.Controls.Add(Me.ComboBox12)
        Me.Panel3.Controls.Add(Me.ComboBox11)
        Me.Panel3.Controls.Add(Me.ComboBox10)
        Me.Panel3.Controls.Add(Me.ComboBox9)
        Me.Panel3.Controls.Add(Me.Button16)
        Me.Panel3.Controls.Add(Me.CheckBox9)
        Me.Panel3.Controls.Add(Me.Button15)
        Me.Panel3.Controls.Add(Me.TextBoxPM9)
        Me.Panel3.Controls.Add(Me.Button14)
        Me.Panel3.Controls.Add(Me.TextBoxPM10)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock16)
        Me.Panel3.Controls.Add(Me.Button13)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock15)
        Me.Panel3.Controls.Add(Me.TextBoxPM11)
        Me.Panel3.Controls.Add(Me.CheckBox16)
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.CheckBox15)
        Me.Panel3.Controls.Add(Me.TextBoxPM16)
        Me.Panel3.Controls.Add(Me.TextBoxPM12)
        Me.Panel3.Controls.Add(Me.TextBoxPM15)
        Me.Panel3.Controls.Add(Me.Button11)
        Me.Panel3.Controls.Add(Me.TextBoxPM13)
        Me.Panel3.Controls.Add(Me.Button10)
        Me.Panel3.Controls.Add(Me.TextBoxPM14)
        Me.Panel3.Controls.Add(Me.Button9)
        Me.Panel3.Controls.Add(Me.CheckBox10)
        Me.Panel3.Controls.Add(Me.CheckBox11)
        Me.Panel3.Controls.Add(Me.CheckBox12)
        Me.Panel3.Controls.Add(Me.CheckBox13)
        Me.Panel3.Controls.Add(Me.CheckBox14)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock9)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock10)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock11)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock12)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock13)
        Me.Panel3.Controls.Add(Me.TextBoxStartBlock14)
        Me.Panel3.Location = New System.Drawing.Point(3, 222)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(553, 196)
        Me.Panel3.TabIndex = 12
        '
        'ComboBox16
        '
        Me.ComboBox16.FormattingEnabled = True
        Me.ComboBox16.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox16.Location = New System.Drawing.Point(492, 170)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox16.TabIndex = 26
        Me.ComboBox16.Text = "USER"
        '
        'ComboBox15
        '
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox15.Location = New System.Drawing.Point(492, 146)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox15.TabIndex = 26
        Me.ComboBox15.Text = "USER"
        '
        'ComboBox14
        '
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox14.Location = New System.Drawing.Point(492, 120)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox14.TabIndex = 26
        Me.ComboBox14.Text = "USER"
        '
        'ComboBox13
        '
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox13.Location = New System.Drawing.Point(492, 96)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox13.TabIndex = 26
        Me.ComboBox13.Text = "USER"
        '
        'ComboBox12
        '
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox12.Location = New System.Drawing.Point(492, 72)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox12.TabIndex = 26
        Me.ComboBox12.Text = "USER"
        '
        'ComboBox11
        '
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox11.Location = New System.Drawing.Point(492, 48)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox11.TabIndex = 26
        Me.ComboBox11.Text = "USER"
        '
        'ComboBox10
        '
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox10.Location = New System.Drawing.Point(492, 24)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox10.TabIndex = 26
        Me.ComboBox10.Text = "USER"
        '
        'ComboBox9
        '
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Items.AddRange(New Object() {"USER", "EXT_CSD", "BOOT1", "BOOT2"})
        Me.ComboBox9.Location = New System.Drawing.Point(492, 0)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(52, 20)
        Me.ComboBox9.TabIndex = 26
        Me.ComboBox9.Text = "USER"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(316, 170)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(72, 21)
        Me.Button16.TabIndex = 25
        Me.Button16.Text = "Browse"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(4, 2)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox9.TabIndex = 21
        Me.CheckBox9.Text = "File 09"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(316, 146)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(72, 21)
        Me.Button15.TabIndex = 25
        Me.Button15.Text = "Browse"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'TextBoxPM9
        '
        Me.TextBoxPM9.Location = New System.Drawing.Point(76, 0)
        Me.TextBoxPM9.Name = "TextBoxPM9"
        Me.TextBoxPM9.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM9.TabIndex = 13
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(316, 120)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(72, 21)
        Me.Button14.TabIndex = 25
        Me.Button14.Text = "Browse"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'TextBoxPM10
        '
        Me.TextBoxPM10.Location = New System.Drawing.Point(76, 24)
        Me.TextBoxPM10.Name = "TextBoxPM10"
        Me.TextBoxPM10.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM10.TabIndex = 14
        '
        'TextBoxStartBlock16
        '
        Me.TextBoxStartBlock16.Location = New System.Drawing.Point(396, 170)
        Me.TextBoxStartBlock16.Name = "TextBoxStartBlock16"
        Me.TextBoxStartBlock16.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock16.TabIndex = 22
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(316, 96)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(72, 21)
        Me.Button13.TabIndex = 25
        Me.Button13.Text = "Browse"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'TextBoxStartBlock15
        '
        Me.TextBoxStartBlock15.Location = New System.Drawing.Point(396, 146)
        Me.TextBoxStartBlock15.Name = "TextBoxStartBlock15"
        Me.TextBoxStartBlock15.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock15.TabIndex = 22
        '
        'TextBoxPM11
        '
        Me.TextBoxPM11.Location = New System.Drawing.Point(76, 48)
        Me.TextBoxPM11.Name = "TextBoxPM11"
        Me.TextBoxPM11.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM11.TabIndex = 15
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(4, 172)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox16.TabIndex = 21
        Me.CheckBox16.Text = "File 16"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(316, 72)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(72, 21)
        Me.Button12.TabIndex = 25
        Me.Button12.Text = "Browse"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(4, 148)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox15.TabIndex = 21
        Me.CheckBox15.Text = "File 15"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'TextBoxPM16
        '
        Me.TextBoxPM16.Location = New System.Drawing.Point(76, 170)
        Me.TextBoxPM16.Name = "TextBoxPM16"
        Me.TextBoxPM16.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM16.TabIndex = 20
        '
        'TextBoxPM12
        '
        Me.TextBoxPM12.Location = New System.Drawing.Point(76, 72)
        Me.TextBoxPM12.Name = "TextBoxPM12"
        Me.TextBoxPM12.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM12.TabIndex = 16
        '
        'TextBoxPM15
        '
        Me.TextBoxPM15.Location = New System.Drawing.Point(76, 146)
        Me.TextBoxPM15.Name = "TextBoxPM15"
        Me.TextBoxPM15.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM15.TabIndex = 19
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(316, 48)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(72, 21)
        Me.Button11.TabIndex = 25
        Me.Button11.Text = "Browse"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'TextBoxPM13
        '
        Me.TextBoxPM13.Location = New System.Drawing.Point(76, 96)
        Me.TextBoxPM13.Name = "TextBoxPM13"
        Me.TextBoxPM13.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM13.TabIndex = 17
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(316, 24)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(72, 21)
        Me.Button10.TabIndex = 25
        Me.Button10.Text = "Browse"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'TextBoxPM14
        '
        Me.TextBoxPM14.Location = New System.Drawing.Point(76, 120)
        Me.TextBoxPM14.Name = "TextBoxPM14"
        Me.TextBoxPM14.Size = New System.Drawing.Size(228, 21)
        Me.TextBoxPM14.TabIndex = 18
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(316, 0)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(72, 21)
        Me.Button9.TabIndex = 25
        Me.Button9.Text = "Browse"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(4, 26)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox10.TabIndex = 21
        Me.CheckBox10.Text = "File 10"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(4, 50)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox11.TabIndex = 21
        Me.CheckBox11.Text = "File 11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(4, 74)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox12.TabIndex = 21
        Me.CheckBox12.Text = "File 12"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(4, 98)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox13.TabIndex = 21
        Me.CheckBox13.Text = "File 13"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(4, 122)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox14.TabIndex = 21
        Me.CheckBox14.Text = "File 14"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'TextBoxStartBlock9
        '
        Me.TextBoxStartBlock9.Location = New System.Drawing.Point(396, 0)
        Me.TextBoxStartBlock9.Name = "TextBoxStartBlock9"
        Me.TextBoxStartBlock9.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock9.TabIndex = 22
        '
        'TextBoxStartBlock10
        '
        Me.TextBoxStartBlock10.Location = New System.Drawing.Point(396, 24)
        Me.TextBoxStartBlock10.Name = "TextBoxStartBlock10"
        Me.TextBoxStartBlock10.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock10.TabIndex = 22
        '
        'TextBoxStartBlock11
        '
        Me.TextBoxStartBlock11.Location = New System.Drawing.Point(396, 48)
        Me.TextBoxStartBlock11.Name = "TextBoxStartBlock11"
        Me.TextBoxStartBlock11.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock11.TabIndex = 22
        '
        'TextBoxStartBlock12
        '
        Me.TextBoxStartBlock12.Location = New System.Drawing.Point(396, 72)
        Me.TextBoxStartBlock12.Name = "TextBoxStartBlock12"
        Me.TextBoxStartBlock12.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock12.TabIndex = 22
        '
        'TextBoxStartBlock13
        '
        Me.TextBoxStartBlock13.Location = New System.Drawing.Point(396, 96)
        Me.TextBoxStartBlock13.Name = "TextBoxStartBlock13"
        Me.TextBoxStartBlock13.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock13.TabIndex = 22
        '
        'TextBoxStartBlock14
        '
        Me.TextBoxStartBlock14.Location = New System.Drawing.Point(396, 120)
        Me.TextBoxStartBlock14.Name = "TextBoxStartBlock14"
        Me.TextBoxStartBlock14.Size = New System.Drawing.Size(88, 21)
        Me.TextBoxStartBlock14.TabIndex = 22
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 3000
        Me.ToolTip1.InitialDelay = 800
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 800
        '
        'BackgroundWork
        '
        Me.BackgroundWork.WorkerReportsProgress = True
        '
        'ButtonPartMerge
        '
        Me.ButtonPartMerge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPartMerge.Location = New System.Drawing.Point(388, 464)
        Me.ButtonPartMerge.Name = "ButtonPartMerge"
        Me.ButtonPartMerge.Size = New System.Drawing.Size(88, 24)
        Me.ButtonPartMerge.TabIndex = 17
        Me.ButtonPartMerge.Text = "&Setting"
        Me.ButtonPartMerge.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonExit.Location = New System.Drawing.Point(484, 464)
        Me.ButtonExit.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(88, 24)
        Me.ButtonExit.TabIndex = 16
        Me.ButtonExit.Text = "&Exit"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'FormPartitionSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 496)
        Me.Controls.Add(Me.ButtonPartMerge)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormPartitionSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  Partition Setting"
        Me.GroupBox1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents TextBoxPM1 As TextBox
    Friend WithEvents TextBoxPM2 As TextBox
    Friend WithEvents TextBoxPM3 As TextBox
    Friend WithEvents TextBoxPM4 As TextBox
    Friend WithEvents Button8 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Button7 As Button
    Friend WithEvents TextBoxPM5 As TextBox
    Friend WithEvents Button6 As Button
    Friend WithEvents TextBoxPM6 As TextBox
    Friend WithEvents Button5 As Button
    Friend WithEvents TextBoxPM7 As TextBox
    Friend WithEvents Button4 As Button
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents Button3 As Button
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents Button2 As Button
    Friend WithEvents CheckBox7 As CheckBox
    Friend WithEvents Button1 As Button
    Friend WithEvents TextBoxStartBlock1 As TextBox
    Friend WithEvents TextBoxStartBlock2 As TextBox
    Friend WithEvents TextBoxStartBlock3 As TextBox
    Friend WithEvents TextBoxStartBlock4 As TextBox
    Friend WithEvents TextBoxStartBlock8 As TextBox
    Friend WithEvents TextBoxStartBlock5 As TextBox
    Friend WithEvents TextBoxStartBlock6 As TextBox
    Friend WithEvents TextBoxStartBlock7 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents CheckBox8 As CheckBox
    Friend WithEvents TextBoxPM8 As TextBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Button16 As Button
    Friend WithEvents CheckBox9 As CheckBox
    Friend WithEvents Button15 As Button
    Friend WithEvents TextBoxPM9 As TextBox
    Friend WithEvents Button14 As Button
    Friend WithEvents TextBoxPM10 As TextBox
    Friend WithEvents TextBoxStartBlock16 As TextBox
    Friend WithEvents Button13 As Button
    Friend WithEvents TextBoxStartBlock15 As TextBox
    Friend WithEvents TextBoxPM11 As TextBox
    Friend WithEvents CheckBox16 As CheckBox
    Friend WithEvents Button12 As Button
    Friend WithEvents CheckBox15 As CheckBox
    Friend WithEvents TextBoxPM16 As TextBox
    Friend WithEvents TextBoxPM12 As TextBox
    Friend WithEvents TextBoxPM15 As TextBox
    Friend WithEvents Button11 As Button
    Friend WithEvents TextBoxPM13 As TextBox
    Friend WithEvents Button10 As Button
    Friend WithEvents TextBoxPM14 As TextBox
    Friend WithEvents Button9 As Button
    Friend WithEvents CheckBox10 As CheckBox
    Friend WithEvents CheckBox11 As CheckBox
    Friend WithEvents CheckBox12 As CheckBox
    Friend WithEvents CheckBox13 As CheckBox
    Friend WithEvents CheckBox14 As CheckBox
    Friend WithEvents TextBoxStartBlock9 As TextBox
    Friend WithEvents TextBoxStartBlock10 As TextBox
    Friend WithEvents TextBoxStartBlock11 As TextBox
    Friend WithEvents TextBoxStartBlock12 As TextBox
    Friend WithEvents TextBoxStartBlock13 As TextBox
    Friend WithEvents TextBoxStartBlock14 As TextBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents BackgroundWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonPartMerge As Button
    Friend WithEvents ButtonExit As Button
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents ComboBox8 As ComboBox
    Friend WithEvents ComboBox7 As ComboBox
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents ComboBox16 As ComboBox
    Friend WithEvents ComboBox15 As ComboBox
    Friend WithEvents ComboBox14 As ComboBox
    Friend WithEvents ComboBox13 As ComboBox
    Friend WithEvents ComboBox12 As ComboBox
    Friend WithEvents ComboBox11 As ComboBox
    Friend WithEvents ComboBox10 As ComboBox
    Friend WithEvents ComboBox9 As ComboBox
End Class
