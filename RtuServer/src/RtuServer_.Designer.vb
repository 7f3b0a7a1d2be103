Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D


Imports System.Runtime.InteropServices

Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RtuServer_))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.NameSec = New System.Windows.Forms.ToolStripTextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.BadCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoodCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Good = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Bad = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TagCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.QueryBytCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status_Toolstrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.NameAc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CycleAc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CycleSec = New System.Windows.Forms.ToolStripTextBox()
        Me.DeleteGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Connect = New System.Windows.Forms.ToolStripButton()
        Me.NewButton = New System.Windows.Forms.ToolStripButton()
        Me.DisConnect = New System.Windows.Forms.ToolStripButton()
        Me.OpenButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveAs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Insert = New System.Windows.Forms.ToolStripMenuItem()
        Me.Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Network = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.StationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StationPropertiesTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.DEleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Poke = New System.Windows.Forms.Timer(Me.components)
        Me.ReStart = New System.Windows.Forms.Timer(Me.components)
        Me.PokeTcp = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.DataGridMenu.SuspendLayout()
        Me.GroupMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'NameSec
        '
        Me.NameSec.Name = "NameSec"
        Me.NameSec.Size = New System.Drawing.Size(100, 23)
        Me.NameSec.ToolTipText = "Group Name"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.Visible = False
        '
        'BadCount
        '
        Me.BadCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.BadCount.ForeColor = System.Drawing.Color.Crimson
        Me.BadCount.Name = "BadCount"
        Me.BadCount.Size = New System.Drawing.Size(16, 17)
        Me.BadCount.Text = "0"
        Me.BadCount.ToolTipText = "Bad Query Count"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column8, Me.Column6, Me.Column7, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewComboBoxColumn1, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.Column9, Me.Column10})
        Me.DataGridView2.Location = New System.Drawing.Point(3, 161)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(455, 155)
        Me.DataGridView2.TabIndex = 42
        Me.DataGridView2.Visible = False
        '
        'Column8
        '
        Me.Column8.HeaderText = "Station"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 50
        '
        'Column6
        '
        Me.Column6.HeaderText = "Group Name"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 80
        '
        'Column7
        '
        Me.Column7.HeaderText = "Cycle"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Adress"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Tag Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.HeaderText = "Value Type"
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.ReadOnly = True
        Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewComboBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewComboBoxColumn1.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Read Value"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 50
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Write Value"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 50
        '
        'Column9
        '
        Me.Column9.HeaderText = "Query"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        '
        'Column10
        '
        Me.Column10.HeaderText = "ilkRegBoyu/SonraBeklenenbytboyu"
        Me.Column10.Name = "Column10"
        '
        'GoodCount
        '
        Me.GoodCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.GoodCount.ForeColor = System.Drawing.Color.Green
        Me.GoodCount.Name = "GoodCount"
        Me.GoodCount.Size = New System.Drawing.Size(16, 17)
        Me.GoodCount.Text = "0"
        Me.GoodCount.ToolTipText = "Good Query Count"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(90, 17)
        Me.ToolStripStatusLabel1.Text = "Query Byte Cnt:"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(65, 17)
        Me.ToolStripStatusLabel2.Text = "Tag Count:"
        Me.ToolStripStatusLabel2.ToolTipText = "Tag Count"
        '
        'Good
        '
        Me.Good.Name = "Good"
        Me.Good.Size = New System.Drawing.Size(39, 17)
        Me.Good.Text = "Good:"
        '
        'Bad
        '
        Me.Bad.Name = "Bad"
        Me.Bad.Size = New System.Drawing.Size(30, 17)
        Me.Bad.Text = "Bad:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.TagCount, Me.Good, Me.GoodCount, Me.Bad, Me.BadCount, Me.ProgressBar1, Me.ToolStripStatusLabel1, Me.QueryBytCount, Me.Status_Toolstrip})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 344)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(587, 22)
        Me.StatusStrip1.TabIndex = 54
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TagCount
        '
        Me.TagCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TagCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TagCount.Name = "TagCount"
        Me.TagCount.Size = New System.Drawing.Size(16, 17)
        Me.TagCount.Text = "0"
        Me.TagCount.ToolTipText = "Tag Count"
        '
        'QueryBytCount
        '
        Me.QueryBytCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.QueryBytCount.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.QueryBytCount.Name = "QueryBytCount"
        Me.QueryBytCount.Size = New System.Drawing.Size(16, 17)
        Me.QueryBytCount.Text = "0"
        '
        'Status_Toolstrip
        '
        Me.Status_Toolstrip.ForeColor = System.Drawing.Color.Red
        Me.Status_Toolstrip.Name = "Status_Toolstrip"
        Me.Status_Toolstrip.Size = New System.Drawing.Size(10, 17)
        Me.Status_Toolstrip.Text = " "
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(462, 319)
        Me.DataGridView1.TabIndex = 35
        '
        'Column1
        '
        Me.Column1.HeaderText = "Adress"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.HeaderText = "Tag Name"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.HeaderText = "Value Type"
        Me.Column3.Items.AddRange(New Object() {"Boolean", "Usigned int16", "Signed int16", "Bcd", "Usigned int32", "Signed int32", "Long Bcd", "Floatpoint", "Time Of Day", "Date"})
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column4
        '
        Me.Column4.HeaderText = "Read Value"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 50
        '
        'Column5
        '
        Me.Column5.HeaderText = "Write Value"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 50
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(587, 319)
        Me.SplitContainer1.SplitterDistance = 121
        Me.SplitContainer1.TabIndex = 53
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(121, 319)
        Me.TreeView1.TabIndex = 39
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'TimeOut
        '
        Me.TimeOut.Interval = 1500
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'NameAc
        '
        Me.NameAc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NameSec})
        Me.NameAc.Image = CType(resources.GetObject("NameAc.Image"), System.Drawing.Image)
        Me.NameAc.Name = "NameAc"
        Me.NameAc.Size = New System.Drawing.Size(107, 22)
        Me.NameAc.Text = "Name"
        '
        'CycleAc
        '
        Me.CycleAc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CycleSec})
        Me.CycleAc.Image = CType(resources.GetObject("CycleAc.Image"), System.Drawing.Image)
        Me.CycleAc.Name = "CycleAc"
        Me.CycleAc.Size = New System.Drawing.Size(107, 22)
        Me.CycleAc.Text = "Cycle"
        '
        'CycleSec
        '
        Me.CycleSec.Name = "CycleSec"
        Me.CycleSec.Size = New System.Drawing.Size(100, 23)
        Me.CycleSec.ToolTipText = "Read Cycle Count"
        '
        'DeleteGroup
        '
        Me.DeleteGroup.Image = CType(resources.GetObject("DeleteGroup.Image"), System.Drawing.Image)
        Me.DeleteGroup.Name = "DeleteGroup"
        Me.DeleteGroup.Size = New System.Drawing.Size(107, 22)
        Me.DeleteGroup.Text = "Delete"
        '
        'Connect
        '
        Me.Connect.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Connect.Image = CType(resources.GetObject("Connect.Image"), System.Drawing.Image)
        Me.Connect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Connect.Name = "Connect"
        Me.Connect.Size = New System.Drawing.Size(72, 22)
        Me.Connect.Text = "Connect"
        Me.Connect.ToolTipText = "Connect"
        '
        'NewButton
        '
        Me.NewButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewButton.Image = CType(resources.GetObject("NewButton.Image"), System.Drawing.Image)
        Me.NewButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(23, 22)
        Me.NewButton.Text = "New"
        '
        'DisConnect
        '
        Me.DisConnect.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DisConnect.Enabled = False
        Me.DisConnect.Image = CType(resources.GetObject("DisConnect.Image"), System.Drawing.Image)
        Me.DisConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisConnect.Name = "DisConnect"
        Me.DisConnect.Size = New System.Drawing.Size(86, 22)
        Me.DisConnect.Text = "Disconnect"
        Me.DisConnect.ToolTipText = "Disconnect"
        '
        'OpenButton
        '
        Me.OpenButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenButton.Image = CType(resources.GetObject("OpenButton.Image"), System.Drawing.Image)
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenButton.Text = "Open"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewButton, Me.OpenButton, Me.SaveButton, Me.SaveAs, Me.ToolStripSeparator3, Me.DisConnect, Me.Connect})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(587, 25)
        Me.ToolStrip1.TabIndex = 52
        '
        'SaveButton
        '
        Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveButton.Image = CType(resources.GetObject("SaveButton.Image"), System.Drawing.Image)
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveButton.Text = "Save"
        '
        'SaveAs
        '
        Me.SaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAs.Image = CType(resources.GetObject("SaveAs.Image"), System.Drawing.Image)
        Me.SaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAs.Name = "SaveAs"
        Me.SaveAs.Size = New System.Drawing.Size(23, 22)
        Me.SaveAs.Text = "Save As"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'PropertiesNet
        '
        Me.PropertiesNet.Image = CType(resources.GetObject("PropertiesNet.Image"), System.Drawing.Image)
        Me.PropertiesNet.Name = "PropertiesNet"
        Me.PropertiesNet.Size = New System.Drawing.Size(127, 22)
        Me.PropertiesNet.Text = "Properties"
        '
        'AddGroup
        '
        Me.AddGroup.Image = CType(resources.GetObject("AddGroup.Image"), System.Drawing.Image)
        Me.AddGroup.Name = "AddGroup"
        Me.AddGroup.Size = New System.Drawing.Size(107, 22)
        Me.AddGroup.Text = "Add"
        '
        'AddNet
        '
        Me.AddNet.Image = CType(resources.GetObject("AddNet.Image"), System.Drawing.Image)
        Me.AddNet.Name = "AddNet"
        Me.AddNet.Size = New System.Drawing.Size(127, 22)
        Me.AddNet.Text = "Add"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'DataGridMenu
        '
        Me.DataGridMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Insert, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.DataGridMenu.Name = "ContextMenuStrip1"
        Me.DataGridMenu.Size = New System.Drawing.Size(108, 114)
        '
        'Insert
        '
        Me.Insert.Image = CType(resources.GetObject("Insert.Image"), System.Drawing.Image)
        Me.Insert.Name = "Insert"
        Me.Insert.Size = New System.Drawing.Size(107, 22)
        Me.Insert.Text = "Insert"
        '
        'Group
        '
        Me.Group.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddGroup, Me.CycleAc, Me.NameAc, Me.DeleteGroup})
        Me.Group.Image = CType(resources.GetObject("Group.Image"), System.Drawing.Image)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(119, 22)
        Me.Group.Text = "Group"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Image = CType(resources.GetObject("AddToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'GroupMenu
        '
        Me.GroupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Network, Me.StationToolStripMenuItem, Me.Group})
        Me.GroupMenu.Name = "ContextMenuStrip1"
        Me.GroupMenu.Size = New System.Drawing.Size(120, 70)
        '
        'Network
        '
        Me.Network.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNet, Me.PropertiesNet, Me.DeleteNet})
        Me.Network.Image = CType(resources.GetObject("Network.Image"), System.Drawing.Image)
        Me.Network.Name = "Network"
        Me.Network.Size = New System.Drawing.Size(119, 22)
        Me.Network.Text = "Network"
        '
        'DeleteNet
        '
        Me.DeleteNet.Image = CType(resources.GetObject("DeleteNet.Image"), System.Drawing.Image)
        Me.DeleteNet.Name = "DeleteNet"
        Me.DeleteNet.Size = New System.Drawing.Size(127, 22)
        Me.DeleteNet.Text = "Delete"
        '
        'StationToolStripMenuItem
        '
        Me.StationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.StationPropertiesTool, Me.DEleToolStripMenuItem})
        Me.StationToolStripMenuItem.Image = CType(resources.GetObject("StationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StationToolStripMenuItem.Name = "StationToolStripMenuItem"
        Me.StationToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.StationToolStripMenuItem.Text = "Station"
        '
        'StationPropertiesTool
        '
        Me.StationPropertiesTool.Image = CType(resources.GetObject("StationPropertiesTool.Image"), System.Drawing.Image)
        Me.StationPropertiesTool.Name = "StationPropertiesTool"
        Me.StationPropertiesTool.Size = New System.Drawing.Size(127, 22)
        Me.StationPropertiesTool.Text = "Properties"
        '
        'DEleToolStripMenuItem
        '
        Me.DEleToolStripMenuItem.Image = CType(resources.GetObject("DEleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DEleToolStripMenuItem.Name = "DEleToolStripMenuItem"
        Me.DEleToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.DEleToolStripMenuItem.Text = "Delete"
        '
        'Poke
        '
        Me.Poke.Interval = 10
        '
        'ReStart
        '
        Me.ReStart.Interval = 1000
        '
        'RtuServer_
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "RtuServer_"
        Me.Size = New System.Drawing.Size(587, 366)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.DataGridMenu.ResumeLayout(False)
        Me.GroupMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
