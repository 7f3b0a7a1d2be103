<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.RtuServer_1 = New RtuServer.RtuServer_()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(39, 57)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(142, 17)
        Me.CheckBox1.TabIndex = 97
        Me.CheckBox1.Text = "Function Code 6 Disable"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(347, 3)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(33, 22)
        Me.Button31.TabIndex = 96
        Me.Button31.Text = "Set"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.Location = New System.Drawing.Point(196, 3)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(111, 22)
        Me.Button34.TabIndex = 95
        Me.Button34.Text = "Coil Block Size"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(313, 4)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(28, 20)
        Me.TextBox12.TabIndex = 94
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(148, 28)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(33, 22)
        Me.Button32.TabIndex = 92
        Me.Button32.Text = "Set"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Location = New System.Drawing.Point(3, 28)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(105, 22)
        Me.Button33.TabIndex = 91
        Me.Button33.Text = "Fail Rp.Queries"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"None", "XOnXOff", "RequestToSend", "ReqToSend XOnXOff"})
        Me.ComboBox5.Location = New System.Drawing.Point(114, 428)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(83, 21)
        Me.ComboBox5.TabIndex = 130
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(3, 5)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(105, 21)
        Me.ComboBox2.TabIndex = 93
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(114, 30)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(28, 20)
        Me.TextBox11.TabIndex = 90
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(148, 3)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(33, 22)
        Me.Button30.TabIndex = 89
        Me.Button30.Text = "Set"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(114, 5)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(28, 20)
        Me.TextBox10.TabIndex = 87
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8})
        Me.DataGridView1.Location = New System.Drawing.Point(0, 82)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(586, 201)
        Me.DataGridView1.TabIndex = 44
        '
        'Column1
        '
        Me.Column1.HeaderText = "Station"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.HeaderText = "Group"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.HeaderText = "Cycle"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.HeaderText = "Adress"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "TagName"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.HeaderText = "ValueType"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.HeaderText = "ReadValue"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        Me.Column8.HeaderText = "Write Value"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Even", "Mark", "None", "Odd", "Space"})
        Me.ComboBox3.Location = New System.Drawing.Point(114, 372)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(83, 21)
        Me.ComboBox3.TabIndex = 128
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.LightGreen
        Me.Button24.Location = New System.Drawing.Point(196, 54)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(184, 22)
        Me.Button24.TabIndex = 77
        Me.Button24.Text = "Connect"
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(136, 537)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(61, 22)
        Me.Button27.TabIndex = 123
        Me.Button27.Text = "Set Cycle"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"1", "2"})
        Me.ComboBox4.Location = New System.Drawing.Point(114, 400)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(83, 21)
        Me.ComboBox4.TabIndex = 129
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.Salmon
        Me.Button25.Enabled = False
        Me.Button25.Location = New System.Drawing.Point(393, 54)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(184, 22)
        Me.Button25.TabIndex = 78
        Me.Button25.Text = "DisConnect"
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(3, 53)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(33, 22)
        Me.Button35.TabIndex = 98
        Me.Button35.Text = "Get"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(164, 481)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(33, 22)
        Me.Button28.TabIndex = 127
        Me.Button28.Text = "Set"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(3, 538)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(93, 21)
        Me.ComboBox1.TabIndex = 121
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(102, 538)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(28, 20)
        Me.TextBox8.TabIndex = 122
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(3, 481)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(105, 22)
        Me.Button29.TabIndex = 126
        Me.Button29.Text = "Time Out"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Button26.Location = New System.Drawing.Point(3, 511)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(194, 22)
        Me.Button26.TabIndex = 120
        Me.Button26.Text = "Fill Tag List ->"
        Me.Button26.UseVisualStyleBackColor = False
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(114, 483)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(44, 20)
        Me.TextBox9.TabIndex = 125
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(203, 7)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.RtuServer_1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button38)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button39)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox14)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button40)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button41)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox15)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button36)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button37)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox13)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button35)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button31)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button34)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox12)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ComboBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button32)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button33)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox11)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button30)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox10)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button24)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button25)
        Me.SplitContainer1.Size = New System.Drawing.Size(586, 552)
        Me.SplitContainer1.SplitterDistance = 264
        Me.SplitContainer1.TabIndex = 124
        '
        'RtuServer_1
        '
        Me.RtuServer_1.ComPort_ = Nothing
        Me.RtuServer_1.Connect_ = False
        Me.RtuServer_1.ConnectButton_ = True
        Me.RtuServer_1.DataGridMenu_ = True
        Me.RtuServer_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtuServer_1.FileMenu_ = True
        Me.RtuServer_1.LoadSettings_ = Nothing
        Me.RtuServer_1.Location = New System.Drawing.Point(0, 0)
        Me.RtuServer_1.Name = "RtuServer_1"
        Me.RtuServer_1.PcBaudrate_ = CType(0UI, UInteger)
        Me.RtuServer_1.PcFlowCon_ = Nothing
        Me.RtuServer_1.PcParity_ = Nothing
        Me.RtuServer_1.PcStopBit_ = CType(0US, UShort)
        Me.RtuServer_1.PollTime_ = CType(0US, UShort)
        Me.RtuServer_1.Size = New System.Drawing.Size(586, 264)
        Me.RtuServer_1.StatusStrip_ = True
        Me.RtuServer_1.TabIndex = 0
        Me.RtuServer_1.TimeOutTime_ = CType(0US, UShort)
        Me.RtuServer_1.ToolStrip_ = True
        Me.RtuServer_1.TreeviewMenu_ = True
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(544, 27)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(33, 22)
        Me.Button38.TabIndex = 107
        Me.Button38.Text = "Set"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.Location = New System.Drawing.Point(393, 27)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(111, 22)
        Me.Button39.TabIndex = 106
        Me.Button39.Text = "Analog Inp. Block Size"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(510, 28)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(28, 20)
        Me.TextBox14.TabIndex = 105
        '
        'Button40
        '
        Me.Button40.Location = New System.Drawing.Point(347, 28)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(33, 22)
        Me.Button40.TabIndex = 104
        Me.Button40.Text = "Set"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.Location = New System.Drawing.Point(196, 28)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(111, 22)
        Me.Button41.TabIndex = 103
        Me.Button41.Text = "Holding Block Size"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(313, 29)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(28, 20)
        Me.TextBox15.TabIndex = 102
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(544, 2)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(33, 22)
        Me.Button36.TabIndex = 101
        Me.Button36.Text = "Set"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(393, 2)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(111, 22)
        Me.Button37.TabIndex = 100
        Me.Button37.Text = "Discrate Inp. Block Size"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(510, 3)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(28, 20)
        Me.TextBox13.TabIndex = 99
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(3, 399)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(105, 22)
        Me.Button21.TabIndex = 118
        Me.Button21.Text = "Stop Bit"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(3, 427)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(105, 22)
        Me.Button23.TabIndex = 119
        Me.Button23.Text = "Flow Control"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(164, 455)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(33, 22)
        Me.Button18.TabIndex = 117
        Me.Button18.Text = "Set"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(3, 455)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(105, 22)
        Me.Button19.TabIndex = 116
        Me.Button19.Text = "Poll.Interval"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(114, 457)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(44, 20)
        Me.TextBox5.TabIndex = 115
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(164, 343)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(33, 22)
        Me.Button16.TabIndex = 114
        Me.Button16.Text = "Set"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(3, 343)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(105, 22)
        Me.Button17.TabIndex = 113
        Me.Button17.Text = "Pc Port"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(114, 345)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(44, 20)
        Me.TextBox4.TabIndex = 112
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(164, 315)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(33, 22)
        Me.Button14.TabIndex = 111
        Me.Button14.Text = "Set"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(3, 371)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(105, 22)
        Me.Button12.TabIndex = 108
        Me.Button12.Text = "Parity"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(136, 289)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(61, 20)
        Me.TextBox1.TabIndex = 107
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(3, 315)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(105, 22)
        Me.Button15.TabIndex = 110
        Me.Button15.Text = "Pc Baudrate"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(3, 231)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(194, 22)
        Me.Button9.TabIndex = 105
        Me.Button9.Text = "Active Settings File Name"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(114, 317)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(44, 20)
        Me.TextBox3.TabIndex = 109
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(3, 203)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(194, 22)
        Me.Button8.TabIndex = 104
        Me.Button8.Text = "Save Settings"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(3, 287)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(127, 22)
        Me.Button11.TabIndex = 106
        Me.Button11.Text = "Get Connection Status"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(3, 175)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(194, 22)
        Me.Button7.TabIndex = 103
        Me.Button7.Text = "Load Settings"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(3, 147)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(194, 22)
        Me.Button6.TabIndex = 102
        Me.Button6.Text = "DataGrid Menu Enable"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(3, 119)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(194, 22)
        Me.Button5.TabIndex = 101
        Me.Button5.Text = "Treeview Menu Enable"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(3, 91)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(194, 22)
        Me.Button4.TabIndex = 100
        Me.Button4.Text = "StatusStrip Visible"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(3, 63)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(194, 22)
        Me.Button3.TabIndex = 99
        Me.Button3.Text = "ToolStrip Visible"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 35)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(194, 22)
        Me.Button2.TabIndex = 98
        Me.Button2.Text = "Connect Button Visible"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(194, 22)
        Me.Button1.TabIndex = 97
        Me.Button1.Text = "File Menu Visible"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(3, 259)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(194, 22)
        Me.Button10.TabIndex = 131
        Me.Button10.Text = "AutoStart Enable"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Button29)
        Me.Controls.Add(Me.Button26)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form1"
        Me.Text = "Modbus Rtu Server Example     Sample Control Systems     www.sample-controls.example"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RtuServer_1 As RtuServer.RtuServer_
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button

End Class
