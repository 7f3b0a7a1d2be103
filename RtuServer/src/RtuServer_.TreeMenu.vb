' Handles the tree menu that edits a three-level TreeView of networks, their stations and each
' station's groups, where each node's text is also its stored configuration. Network texts begin
' with "Mod.Rtu'" or "Mod.TcpIp'" followed by comma-separated settings, station texts read
' name'address,...,FH or FL,0 or 1, and group texts read name'Cycle 1. Every reader splits these
' texts on the apostrophe and then on commas. The add and properties handlers preload the shared
' NetProperties or StationProperties dialog, rebuild the text from its controls on OK, and write
' that text to the tree. Station edits and deletions also rewrite or remove DataGridView2 rows
' whose first cell holds the station's text, so those rows stay tied to a station by exact text.
Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Byte flag set to 0 when all networks are cleared or a station is deleted, and set to 1 when
    ''' DeleteGroup_Click falls back to a station node.
    ''' </summary>
    Dim SelectNode As Byte
    ''' <summary>
    ''' IstasyonChange rewrites every DataGridView2 row whose first cell equals this text, so it has
    ''' to hold the station's current text before that call.
    ''' </summary>
    Dim NodeOld_ As String

    '-----------------------------------------------------------------------------
    Private Sub AddNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNet.Click
        Dim name As String
        Acılıs()
        Me.Validate()
        '...........
        NetProperties.ComboBox1.Items.Clear()
        ' The port list is rebuilt from the ports present now, and the first one is preselected
        ' only if any exist, because SelectedIndex 0 on an empty list would throw.
        For Each port As String In IO.Ports.SerialPort.GetPortNames()
            NetProperties.ComboBox1.Items.Add(port)
        Next
        If NetProperties.ComboBox1.Items.Count > 0 Then
            NetProperties.ComboBox1.SelectedIndex = 0
        End If
        NetProperties.ComboBox2.SelectedIndex = 3
        NetProperties.ComboBox3.SelectedIndex = 2
        NetProperties.RadioButton1.Checked = True
        NetProperties.RadioButton2.Checked = False
        NetProperties.ComboBox4.SelectedIndex = 0
        NetProperties.NumericUpDown2.Value = 100
        NetProperties.NumericUpDown1.Value = 500
        NetProperties.TextBox1.Text = "127.0.0.1"
        NetProperties.NumericUpDown3.Value = 502
        NetProperties.ModbusRtu.Checked = True
        ' Cancel leaves the tree untouched.
        If NetProperties.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        If NetProperties.ModbusRtu.Checked = True Then
            ' RTU text has seven comma fields after the apostrophe: port, ComboBox2, ComboBox3, 1
            ' or 2 from the radio pair, ComboBox4, NumericUpDown2 and NumericUpDown1.
            ' PropertiesNet_Click reads them back by these positions.
            name = "Mod.Rtu'" & NetProperties.ComboBox1.Text & "," & NetProperties.ComboBox2.Text & "," & NetProperties.ComboBox3.Text & ","
            If NetProperties.RadioButton1.Checked = True Then
                name = name & "1,"
            Else
                name = name & "2,"
            End If
            name = name & NetProperties.ComboBox4.Text & "," & NetProperties.NumericUpDown2.Value & "," & NetProperties.NumericUpDown1.Value
        Else
            ' TCP text has four fields: address, port, NumericUpDown2 and NumericUpDown1.
            name = "Mod.TcpIp'" & NetProperties.TextBox1.Text & "," & NetProperties.NumericUpDown3.Value & "," & NetProperties.NumericUpDown2.Value & "," & _
                   NetProperties.NumericUpDown1.Value

        End If
        ' The new network becomes a root node at level 0, which the station helpers walk as
        ' TreeView1.Nodes.
        TreeView1.Nodes.Add(name)
        '........
        NetPropertDoldur()
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub DeleteNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteNet.Click
        ' Anything but OK keeps the tree and both grids.
        If MsgBox("If you want to clear all tag press ok.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
            Exit Sub
        End If
        ' Clearing the tree also drops every station and group, so both grids are emptied as well.
        DataGridView1.Rows.Clear()
        DataGridView2.Rows.Clear()
        TreeView1.Nodes.Clear()
        SelectNode = 0
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub PropertiesNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesNet.Click
        Dim mystr(), mystr1(), name As String
        Me.Validate()
        '.......
        On Error Resume Next
        ' Under On Error Resume Next, a failing line is skipped and the control keeps its previous
        ' value. Examples are an index past the fields present or a value outside a
        ' NumericUpDown's range.
        mystr = Split(TreeView1.SelectedNode.Text, "'")
        mystr1 = Split(mystr(1), ",")
        '----------------
        NetProperties.ComboBox1.Items.Clear()
        For Each port As String In IO.Ports.SerialPort.GetPortNames()
            NetProperties.ComboBox1.Items.Add(port)
        Next

        ' The prefix before the apostrophe chooses which field layout to read; anything other than
        ' Mod.TcpIp is read as RTU.
        If mystr(0) = "Mod.TcpIp" Then
            If mystr1(7) = 1 Then
                NetProperties.ModbusRtu.Checked = True
            Else
                NetProperties.ModbusTcp.Checked = True
            End If
            NetProperties.TextBox1.Text = mystr1(0)
            NetProperties.NumericUpDown3.Value = mystr1(1)
            NetProperties.ModbusTcp.Checked = True
            NetProperties.NumericUpDown2.Value = mystr1(2)
            NetProperties.NumericUpDown1.Value = mystr1(3)
        Else
            ' The stored port is selected only when the rebuilt port list has entries.
            If NetProperties.ComboBox1.Items.Count > 0 Then NetProperties.ComboBox1.SelectedItem = mystr1(0)
            NetProperties.ComboBox2.SelectedItem = mystr1(1)
            NetProperties.ComboBox3.SelectedItem = mystr1(2)
            ' The fourth field is written as "1" or "2" from the radio pair, so anything but "1"
            ' selects RadioButton2.
            If mystr1(3) = "1" Then
                NetProperties.RadioButton1.Checked = True
                NetProperties.RadioButton2.Checked = False
            Else
                NetProperties.RadioButton1.Checked = False
                NetProperties.RadioButton2.Checked = True
            End If
            NetProperties.ComboBox4.SelectedItem = mystr1(4)
            NetProperties.NumericUpDown2.Value = mystr1(5)
            NetProperties.NumericUpDown1.Value = mystr1(6)
            NetProperties.TextBox1.Text = "127.0.0.1"
            NetProperties.NumericUpDown3.Value = 502
            NetProperties.ModbusRtu.Checked = True
        End If
        '--------------------------
        If NetProperties.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Uses the same text layout as AddNet_Click, so the node can be reopened here.
        If NetProperties.ModbusRtu.Checked = True Then
            name = "Mod.Rtu'" & NetProperties.ComboBox1.Text & "," & NetProperties.ComboBox2.Text & "," & NetProperties.ComboBox3.Text & ","
            If NetProperties.RadioButton1.Checked = True Then
                name = name & "1,"
            Else
                name = name & "2,"
            End If
            name = name & NetProperties.ComboBox4.Text & "," & NetProperties.NumericUpDown2.Value & "," & NetProperties.NumericUpDown1.Value
        Else
            name = "Mod.TcpIp'" & NetProperties.TextBox1.Text & "," & NetProperties.NumericUpDown3.Value & "," & NetProperties.NumericUpDown2.Value & "," & _
                   NetProperties.NumericUpDown1.Value
        End If

        ' Only Text is replaced, so the network's station and group child nodes stay attached.
        TreeView1.SelectedNode.Text = name
        '........
        NetPropertDoldur()
    End Sub

    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        Dim name As String

        Me.Validate()
        '-----------------
        StationProperties.TextBox1.BackColor = Color.White
        StationProperties.NumericUpDown5.BackColor = Color.White

        '.........
        StationProperties.TextBox1.Text = StationNameBul()
        StationProperties.NumericUpDown5.Value = StationAdrBul()
        StationProperties.NumericUpDown6.Value = 2
        StationProperties.CheckBox1.Checked = True
        StationProperties.NumericUpDown1.Value = 120
        StationProperties.NumericUpDown2.Value = 120
        StationProperties.NumericUpDown3.Value = 120
        StationProperties.NumericUpDown4.Value = 120
        StationProperties.RadioButton1.Checked = True
        StationProperties.CheckBox2.Checked = False
        '.........
10:     If StationProperties.ShowDialog <> Windows.Forms.DialogResult.OK Then
            ' Cancel discards the new station.
            Exit Sub
        End If
        ' Each failed check tints the offending field and jumps back to show the dialog again with
        ' the entered values still in place. The loop ends only on input that passes all three
        ' checks, or on Cancel.
        If karekter(StationProperties.TextBox1.Text) = False Then
            StationProperties.TextBox1.BackColor = Color.Salmon
            GoTo 10
        End If
        ' The selected node here is the network, so the name is checked against every station
        ' under every network.
        If StationNameKontrol(StationProperties.TextBox1.Text) = False Then
            StationProperties.TextBox1.BackColor = Color.Salmon
            GoTo 10
        End If
        ' StationAdrKontrol skips only nodes whose text equals the selected node's, so here every
        ' existing station address counts.
        If StationAdrKontrol(StationProperties.NumericUpDown5.Value) = False Then
            StationProperties.NumericUpDown5.BackColor = Color.Salmon
            GoTo 10
        End If
        '....................
        name = StationProperties.TextBox1.Text & "'" & StationProperties.NumericUpDown5.Value & "," & StationProperties.NumericUpDown6.Value & ","
        ' With the defaults, the built text is, for example, "Station
        ' 1'0,2,Enb.,120,120,120,120,FH,0". StationPropertiesTool_Click reads these fields back by
        ' position.
        If StationProperties.CheckBox1.Checked = True Then
            name = name & "Enb.,"
        Else
            name = name & "Dis.,"
        End If
        name = name & StationProperties.NumericUpDown1.Value & "," & StationProperties.NumericUpDown2.Value & "," & _
               StationProperties.NumericUpDown3.Value & "," & StationProperties.NumericUpDown4.Value & ","
        If StationProperties.RadioButton1.Checked = True Then
            name = name & "FH"
        Else
            name = name & "FL"
        End If
        If StationProperties.CheckBox2.Checked = True Then name = name & ",1" Else name = name & ",0"
        '............
        TreeView1.SelectedNode.Nodes.Add(name)
        TreeView1.SelectedNode.Expand()
    End Sub
    '-----------------------------------------------------------------------------
    Public Function StationNameBul()
        ' Tries "Station 1", "Station 2" and so on, restarting the full scan of all stations in
        ' all networks after each clash. It returns the first number free everywhere; with Station
        ' 1 and Station 2 present, it returns "Station 3".
        Dim name As String = "Station "
        Dim name_ As String
        Dim mystr() As String
        Dim idx As Integer
        Dim id, id_ As Integer

10:     idx = idx + 1 : name_ = name & idx

20:     For id = 0 To TreeView1.Nodes.Count - 1
            For id_ = 0 To TreeView1.Nodes(id).Nodes.Count - 1
                ' Only the part before the apostrophe is the station name.
                mystr = Split(TreeView1.Nodes(id).Nodes(id_).Text, "'")
                If name_ = mystr(0) Then
                    GoTo 10
                End If
            Next
        Next

        Return name & idx
    End Function
    '-----------------------------------------------------------------------------
    Public Function StationAdrBul()
        Dim mystr(), mystr1() As String
        ' idx starts at -1 so the first pass tests 0, and each clash restarts the scan with the
        ' next value. With addresses 0, 1 and 3 in use, the result is 2.
        Dim idx As Integer = -1
        Dim id, id_ As Integer

10:     idx = idx + 1

        For id = 0 To TreeView1.Nodes.Count - 1
            For id_ = 0 To TreeView1.Nodes(id).Nodes.Count - 1
                mystr = Split(TreeView1.Nodes(id).Nodes(id_).Text, "'")
                mystr1 = Split(mystr(1), ",")
                ' The first comma field is the station address, compared numerically against idx.
                If idx = mystr1(0) Then
                    GoTo 10
                End If
            Next
        Next

        Return idx
    End Function
    '--------------------------------------------------------------------------
    Private Sub StationPropertiesTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StationPropertiesTool.Click
        Dim name, mystr(), mystr1() As String

        Me.Validate()
        '-----------------
        On Error Resume Next
        ' Clears Salmon marks left from an earlier edit before the dialog is shown.
        StationProperties.TextBox1.BackColor = Color.White
        StationProperties.NumericUpDown5.BackColor = Color.White
        '.........
        mystr = Split(TreeView1.SelectedNode.Text, "'")
        ' With errors resumed, a short or malformed station text fills what it can and leaves the
        ' remaining controls as they were.
        StationProperties.TextBox1.Text = mystr(0)
        mystr1 = Split(mystr(1), ",")
        StationProperties.NumericUpDown5.Value = mystr1(0)
        StationProperties.NumericUpDown6.Value = mystr1(1)
        If mystr1(2) = "Enb." Then StationProperties.CheckBox1.Checked = True Else StationProperties.CheckBox1.Checked = False
        StationProperties.NumericUpDown1.Value = mystr1(3)
        StationProperties.NumericUpDown2.Value = mystr1(4)
        StationProperties.NumericUpDown3.Value = mystr1(5)
        StationProperties.NumericUpDown4.Value = mystr1(6)
        ' Texts with only seven fields default to FH with CheckBox2 off; texts with eight fields
        ' default only CheckBox2 to off.
        If mystr1.Length > 7 Then
            If mystr1(7) = "FH" Then StationProperties.RadioButton1.Checked = True Else StationProperties.RadioButton2.Checked = True
            If mystr1.Length > 8 Then
                If mystr1(8) = "1" Then StationProperties.CheckBox2.Checked = True Else StationProperties.CheckBox2.Checked = False
            Else
                StationProperties.CheckBox2.Checked = False
            End If
        Else
            StationProperties.RadioButton1.Checked = True
            StationProperties.CheckBox2.Checked = False
        End If
        '.........
10:     If StationProperties.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Uses the same retry loop as when adding. StationNameKontrol accepts the unchanged name
        ' here because the selected node is this station.
        If karekter(StationProperties.TextBox1.Text) = False Then
            StationProperties.TextBox1.BackColor = Color.Salmon
            GoTo 10
        End If
        If StationNameKontrol(StationProperties.TextBox1.Text) = False Then
            StationProperties.TextBox1.BackColor = Color.Salmon
            GoTo 10
        End If
        ' The station's own node is skipped by text, so keeping its current address passes.
        If StationAdrKontrol(StationProperties.NumericUpDown5.Value) = False Then
            StationProperties.NumericUpDown5.BackColor = Color.Salmon
            GoTo 10
        End If
        '....................
        name = StationProperties.TextBox1.Text & "'" & StationProperties.NumericUpDown5.Value & "," & StationProperties.NumericUpDown6.Value & ","
        If StationProperties.CheckBox1.Checked = True Then
            name = name & "Enb.,"
        Else
            name = name & "Dis.,"
        End If
        name = name & StationProperties.NumericUpDown1.Value & "," & StationProperties.NumericUpDown2.Value & "," & _
               StationProperties.NumericUpDown3.Value & "," & StationProperties.NumericUpDown4.Value & ","
        If StationProperties.RadioButton1.Checked = True Then
            name = name & "FH"
        Else
            name = name & "FL"
        End If
        If StationProperties.CheckBox2.Checked = True Then name = name & ",1" Else name = name & ",0"
        ' Tag rows are renamed before the node text changes. The match uses NodeOld_, not the
        ' tree.
        IstasyonChange(name)
        TreeView1.SelectedNode.Text = name
    End Sub

    Private Sub DEleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DEleToolStripMenuItem.Click
        Dim idx, id As Integer

        If MsgBox("If you want to delete station press ok.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
            Exit Sub
        End If
        ' Collects the indices of DataGridView2 rows whose first cell equals the station's full
        ' text; it is sized one past RowCount, which covers every row.
        Dim hata(DataGridView2.RowCount) As Integer
        For id = 0 To DataGridView2.RowCount - 1
            If TreeView1.SelectedNode.Text = DataGridView2.Rows(id).Cells(0).Value Then
                hata(idx) = id
                idx = idx + 1
            End If
        Next
        ' idx now points at the last stored index. Rows are removed from the highest index down so
        ' the lower ones stay valid; for example, matches 2, 5 and 7 are removed as 7, 5, 2.
        idx = idx - 1
        For id = 0 To idx
            DataGridView2.Rows.Remove(DataGridView2.Rows(hata(idx - id)))
        Next
        TreeView1.SelectedNode.Remove()
        DataGridView1.Rows.Clear()
        ' Selection falls back to the first network before NetworkGetir runs, since the removed
        ' station's node is gone.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        NetworkGetir()
        SelectNode = 0

    End Sub
    '-----------------------------------------------------------------------------
    Public Function StationNameKontrol(ByVal isim As String)
        Dim mystr() As String
        Dim id As Integer, id_ As Integer

        ' Keeping the selected node's own name is accepted at once; otherwise any station in any
        ' network with that name causes a rejection.
        mystr = Split(TreeView1.SelectedNode.Text, "'")
        If isim = mystr(0) Then Return True
        '-----------------
        For id = 0 To TreeView1.Nodes.Count - 1
            For id_ = 0 To TreeView1.Nodes(id).Nodes.Count - 1
                mystr = Split(TreeView1.Nodes(id).Nodes(id_).Text, "'")
                If isim = mystr(0) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function
    '-----------------------------------------------------------------------------
    Public Function StationAdrKontrol(ByVal isim As String)
        ' Returns False when any other station in any network has the same first field. Stations
        ' are compared by full text, so one whose text equals the selection is skipped.
        Dim mystr(), mystr1() As String
        Dim id As Integer, id_ As Integer

        For id = 0 To TreeView1.Nodes.Count - 1
            For id_ = 0 To TreeView1.Nodes(id).Nodes.Count - 1
                If TreeView1.Nodes(id).Nodes(id_).Text <> TreeView1.SelectedNode.Text Then
                    mystr = Split(TreeView1.Nodes(id).Nodes(id_).Text, "'")
                    mystr1 = Split(mystr(1), ",")
                    If isim = mystr1(0) Then
                        Return False
                    End If
                End If
            Next
        Next

        Return True
    End Function
    '-----------------------------------------------------------------------------
    Private Sub IstasyonChange(ByVal name As String)
        ' Rewrites the first cell of each matching DataGridView2 row to the new station text,
        ' keeping those rows keyed to the edited station.
        Dim id As Integer
        '----------------------------
        For id = 0 To DataGridView2.RowCount - 1
            If NodeOld_ = DataGridView2.Rows(id).Cells(0).Value Then DataGridView2.Rows(id).Cells(0).Value = name
        Next
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub AddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddGroup.Click
        ' Only level-1 nodes are compared, so a group is added only under a station whose text
        ' equals the selected node's. GroupNameBul supplies the name, and every new group starts
        ' as "Cycle 1".
        Dim idx, idx_ As Integer

        '.........
        For idx = 0 To TreeView1.Nodes.Count - 1
            For idx_ = 0 To TreeView1.Nodes(idx).Nodes.Count - 1
                If TreeView1.SelectedNode.Text = TreeView1.Nodes(idx).Nodes(idx_).Text Then
                    TreeView1.Nodes(idx).Nodes(idx_).Nodes.Add(GroupNameBul() & "'Cycle 1")
                End If
            Next
        Next
        TreeView1.SelectedNode.Expand()
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub DeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteGroup.Click
        ' The grid is cleared, and GroupGotur receives the group's text before the node is
        ' removed.
        DataGridView1.Rows.Clear()
        GroupGotur(TreeView1.SelectedNode.Text)
        ' Mono selects the next sibling, or no node, after the selected one is removed: its
        ' station is taken, as the lines below expect.
        Dim Ust As TreeNode = TreeView1.SelectedNode.Parent
        TreeView1.SelectedNode.Remove()
        TreeView1.SelectedNode = Ust
        '......
        If TreeView1.SelectedNode.Level = 1 Then
            ' Back on a station, the grid's first three columns and row adding or deleting are
            ' locked before StationGetir loads that station.
            DataGridView1.Columns(0).ReadOnly = True
            DataGridView1.Columns(1).ReadOnly = True
            DataGridView1.Columns(2).ReadOnly = True
            DataGridView1.AllowUserToAddRows = False
            DataGridView1.AllowUserToDeleteRows = False
            StationGetir(TreeView1.SelectedNode.Text)
            SelectNode = 1
        End If
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub CycleSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CycleSec.Click
        ' Only tints the button; nothing else changes here.
        CycleSec.BackColor = Color.LemonChiffon
    End Sub

End Class
