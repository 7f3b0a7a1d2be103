Imports System.Windows.Forms
Imports RtuServer
Imports Xunit

' WinForms under Mono: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The control's editing jobs, driven through its tree menu, its dialogs, its grid and its
''' menus as a user drives them. The control sits offline in a shown form.
''' </summary>
Public Class EditingTests
    Implements IDisposable

    ''' <summary>
    ''' The form is shown in the constructor, so focus, menus and the grid's editing act as they do
    ''' on screen.
    ''' </summary>
    Private ReadOnly Host As New Form With {.Width = 800, .Height = 500}
    Private ReadOnly C As New RtuServer_ With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' D's timer starts when it is built and answers every modal dialog, cancelling any that has no
    ''' queued answer.
    ''' </summary>
    Private ReadOnly D As New Kullanici

    Public Sub New()
        Host.Controls.Add(C)
        Host.Show()
        ' The menus are switched on only after the form is shown; Tikla asserts that the tree menu
        ' opens, so it fails if either flag is off.
        C.TreeviewMenu_ = True
        C.DataGridMenu_ = True
    End Sub

    ''' <summary>
    ''' D goes first, so its timer stops before the host form and the control are torn down.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        D.Dispose()
        Host.Dispose()
    End Sub

    ' A click on a tree node; a right click opens the tree menu, whose item is then clicked.
    Private Sub Tikla(node As TreeNode, Optional item As ToolStripItem = Nothing)
        ' The node is selected before the mouse-up, so the control acts on it; Nothing leaves no
        ' node selected, which is how a network is added at the root.
        C.TreeView1.SelectedNode = node
        Kullanici.Fire(C.TreeView1, "OnMouseUp", New MouseEventArgs(If(item Is Nothing, MouseButtons.Left, MouseButtons.Right), 1, 1000, 1000, 0))
        If item Is Nothing Then Exit Sub
        ' The menu must be open and the item available, so a hidden or missing item fails here
        ' instead of being clicked unseen.
        Assert.True(C.GroupMenu.Visible AndAlso item.Available)
        item.PerformClick()
        ' The menu is closed after each click so the next call starts with it shut.
        C.GroupMenu.Close()
    End Sub

    Private Sub Yaz(row As Integer, col As Integer, text As String, Optional Bitir As Boolean = True)
        Kullanici.Yaz(C.DataGridView1, row, col, text, Bitir)
    End Sub

    ' Station 1 with the groups Inputs and Outputs, Station 3 with Clock; the network shown.
    Private Function Proje() As TreeNode
        ' The tree ends as network, Station 1 with Inputs and Outputs, and Station 3 with Clock;
        ' the network node is returned.
        C.LoadSettings_ = StandIn.Project("Mod.TcpIp'127.0.0.1,15999,100,200", {RtuPollTests.Station1, "Station 3'3,1,Enb.,120,120,120,120,FH,0"},
            {"Station 1|Inputs|Cycle 1|30001|Level|Usigned int16", "Station 1|Inputs|Cycle 1|30002|Flow|Usigned int16",
             "Station 1|Inputs|Cycle 1|10001|Alarm|Boolean", "Station 1|Outputs|Cycle 1|1|Pump|Boolean",
             "Station 1|Outputs|Cycle 1|40001|SetPoint|Signed int16", "Station 3|Clock|Cycle 1|40010|Time|Usigned int16",
             "Station 3|Clock|Cycle 1|40012|Day|Usigned int16"})
        Return C.TreeView1.Nodes(0)
    End Function

    ' Saves the project and gives each saved tag as "group name", in the file's order.
    Private Function Kaydedilen() As String()
        Dim Dosya As String = IO.Path.Combine(StandIn.Dir, "kayit.rtu")
        C.SaveSettings_(Dosya)
        ' Only lines starting "Tag¶" are kept; after a split on ¶, field 2 is the group and field
        ' 5 the name, so "Tag¶Station 1'…¶G1¶Cycle 1¶40001¶A¶Usigned int16" gives "G1 A".
        Return IO.File.ReadAllLines(Dosya).Where(Function(l) l.StartsWith("Tag¶")).Select(Function(l) l.Split("¶"c)(2) & " " & l.Split("¶"c)(5)).ToArray()
    End Function

    ''' <summary>
    ''' These are Proje's tags in the order Kaydedilen returns them when nothing has been edited.
    ''' </summary>
    Private Shared ReadOnly Hepsi() As String = {"Inputs Level", "Inputs Flow", "Inputs Alarm", "Outputs Pump", "Outputs SetPoint", "Clock Time", "Clock Day"}

    ' A network with the dialog's defaults, a station and a group, with the group shown.
    Private Function Grup() As TreeNode
        ' Each dialog opened below needs an answer queued first; Nothing presses OK with the
        ' dialog's defaults.
        D.Cevapla(Of Form)(Nothing)
        Tikla(Nothing, C.AddNet)
        D.Cevapla(Of Form)(Nothing)
        Tikla(C.TreeView1.Nodes(0), C.AddToolStripMenuItem)
        Tikla(C.TreeView1.Nodes(0).Nodes(0), C.AddGroup)
        ' The final left click shows the new group in the grid, so rows typed next go into it.
        Tikla(C.TreeView1.Nodes(0).Nodes(0).Nodes(0))
        Return C.TreeView1.Nodes(0).Nodes(0).Nodes(0)
    End Function

    <Fact>
    Public Sub NetworkAddedThenItsPropertiesChanged()
        D.Cevapla(Of NetProperties)(Sub(n) n.ComboBox1.Text = "COM7")
        Tikla(Nothing, C.AddNet)
        ' Only the port was changed, so the rest of the text shows the dialog's defaults after the
        ' COM7 port.
        Assert.Equal("Mod.Rtu'COM7,9600,None,1,None,100,500", C.TreeView1.Nodes(0).Text)

        Dim Oku As String = ""
        ' The second answer first reads the fields the dialog was opened with, then switches to
        ' Modbus TCP.
        D.Cevap.Enqueue(Sub(f)
                          Dim n = CType(f, NetProperties)
                          Oku = n.ComboBox2.Text & n.ComboBox3.Text & n.NumericUpDown1.Value
                          n.ModbusTcp.Checked = True
                          n.NumericUpDown3.Value = 1502
                          n.NumericUpDown2.Value = 250
                          Kullanici.Bas(f, "OK")
                      End Sub)
        Tikla(C.TreeView1.Nodes(0), C.PropertiesNet)
        ' ComboBox2, ComboBox3 and NumericUpDown1 held 9600, None and 500, the values the RTU
        ' network was given.
        Assert.Equal("9600None500", Oku)
        ' The 500 read above carries over as the last field of the TCP network's text, beside the
        ' new port 1502 and 250.
        Assert.Equal("Mod.TcpIp'127.0.0.1,1502,250,500", C.TreeView1.Nodes(0).Text)
        Assert.True(C.ModbusMode_)
        Assert.Equal(1502, CInt(C.TcpIpPort_))
    End Sub

    <Fact>
    Public Sub StationAddedEditedAndDeletedWithItsTags()
        Dim g = Grup()
        Dim st = g.Parent
        ' The default station text starts with 0; NumericUpDown5 sets that first field, which
        ' becomes 7 below.
        Assert.Equal("Station 1'0,2,Enb.,120,120,120,120,FH,0", st.Text)
        Yaz(-1, 0, "40001")
        ' The station's click carries the group's tag into the table.
        D.Cevapla(Of StationProperties)(Sub(s) s.NumericUpDown5.Value = 7)
        Tikla(st, C.StationPropertiesTool)
        Assert.Equal("Station 1'7,2,Enb.,120,120,120,120,FH,0", st.Text)
        ' The station's new text reaches the tag's row in the table, with the group, cycle,
        ' default name and type.
        Assert.Equal(st.Text & "|Group 1|Cycle 1|40001|Tag 1|Usigned int16|0||" & vbLf, StandIn.Tablo(C))
        Assert.Equal("Tag 1", C.DataGridView1.Rows(0).Cells(1).Value)

        ' The delete asks for confirmation; OK removes the station and every one of its tags from
        ' the table.
        D.Cevapla(Of Form)(Nothing)
        Tikla(st, C.DEleToolStripMenuItem)
        Assert.Equal(0, C.TreeView1.Nodes(0).Nodes.Count)
        Assert.Equal("", StandIn.Tablo(C))
    End Sub

    <Fact>
    Public Sub StationRefusedForANameOrAnAddressInUse()
        ' Grup leaves Station 1 at address 0, so both the name "Station 1" and the address 0 are
        ' taken.
        Grup()
        Dim Renk As New List(Of Color)
        ' Name in use, then address in use: the dialog comes back each time, the field marked.
        D.Cevapla(Of StationProperties)(Sub(s) s.TextBox1.Text = "Station 1")
        D.Cevap.Enqueue(Sub(f)
                          Dim s = CType(f, StationProperties)
                          Renk.Add(s.TextBox1.BackColor)
                          s.TextBox1.Text = "Station 2"
                          s.NumericUpDown5.Value = 0
                          Kullanici.Bas(f, "OK")
                      End Sub)
        D.Cevapla(Of StationProperties)(Sub(s) Renk.Add(s.NumericUpDown5.BackColor), "Cancel")
        Tikla(C.TreeView1.Nodes(0), C.AddToolStripMenuItem)
        Assert.Equal({Color.Salmon, Color.Salmon}, Renk)
        ' Cancel adds nothing, so only the first station stays.
        Assert.Equal(1, C.TreeView1.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub GroupAddedRenamedRecycledAndDeleted()
        Dim g = Grup()
        Assert.Equal("Group 1'Cycle 1", g.Text)
        Yaz(-1, 0, "40001")
        ' The click on the station moves the typed tag into the table, so the rename below has to
        ' reach a row that is already stored.
        Tikla(g.Parent)
        Tikla(g, C.NameAc)
        C.NameSec.Text = "Pumps"
        Kullanici.Fire(C.NameSec, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Tikla(g, C.CycleAc)
        C.CycleSec.Text = "5"
        Kullanici.Fire(C.CycleSec, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("Pumps'Cycle 5", g.Text)
        ' Enter keeps to the range that leaving the field keeps to.
        C.CycleSec.Text = "500"
        Kullanici.Fire(C.CycleSec, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(Color.Salmon, C.CycleSec.BackColor)
        Assert.Equal("Pumps'Cycle 5", g.Text)
        ' The stored row carries the group's new name and cycle.
        Assert.Equal(g.Parent.Text & "|Pumps|Cycle 5|40001|Tag 1|Usigned int16|0||" & vbLf, StandIn.Tablo(C))

        Tikla(g, C.DeleteGroup)
        Assert.Equal(0, C.TreeView1.Nodes(0).Nodes(0).Nodes.Count)
        Assert.Equal("", StandIn.Tablo(C))
    End Sub

    <Fact>
    Public Sub TagsTypedIntoAGroupAreChecked()
        Grup()
        Yaz(-1, 0, "40001")
        ' Row 1 gets an address marked wrong, and row 2 gets address 1, whose type becomes
        ' Boolean; row 2 is then renamed to row 0's name.
        Yaz(-1, 0, "70000")
        Yaz(-1, 0, "1")
        Yaz(2, 1, "Tag 1")
        Dim v = C.DataGridView1
        ' Only the later twin carries the duplicate mark; row 0 keeps its name, its default type
        ' and no error.
        Assert.Equal({"Tag 1", "Usigned int16", ""}, {v.Rows(0).Cells(1).Value, v.Rows(0).Cells(2).Value, v.Rows(0).Cells(1).ErrorText})
        Assert.Equal("Wrong Address!", v.Rows(1).Cells(0).ErrorText)
        Assert.Equal("Boolean", v.Rows(2).Cells(2).Value)
        Assert.Equal("Same Tag name detection!", v.Rows(2).Cells(1).ErrorText)
    End Sub

    <Fact>
    Public Sub RowsCutAndPastedThroughTheGridMenu()
        Dim g = Grup()
        Yaz(-1, 0, "40001")
        Yaz(-1, 0, "40002")
        Yaz(-1, 0, "40003")
        Dim v = C.DataGridView1
        Kullanici.Fire(v, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
        Assert.True(C.DataGridMenu.Visible)
        ' Row 0 is cut and the paste goes to the current row, so Tag 1 lands between Tag 2 and Tag
        ' 3.
        v.CurrentCell = v.Rows(0).Cells(0)
        v.Rows(0).Selected = True
        C.CutToolStripMenuItem.PerformClick()
        v.CurrentCell = v.Rows(1).Cells(0)
        C.PasteToolStripMenuItem.PerformClick()
        C.DataGridMenu.Close()
        ' The order is read after the view moves to the station and back into the grid, so it is
        ' the order that was kept.
        Tikla(g.Parent)
        Assert.Equal({"Tag 2", "Tag 1", "Tag 3"}, {v.Rows(0).Cells(1).Value, v.Rows(1).Cells(1).Value, v.Rows(2).Cells(1).Value})
    End Sub

    <Fact>
    Public Sub ProjectSavedAndOpenedAgain()
        Dim g = Grup()
        Yaz(-1, 0, "40001")
        Yaz(-1, 0, "2")
        Dim Dosya As String = IO.Path.GetTempFileName()
        Try
            C.SaveSettings_(Dosya)
            ' The tree texts and the table are taken before the reload; a load that changed either
            ' one fails the asserts below.
            Dim Agac As String = C.TreeView1.Nodes(0).Text & g.Parent.Text & g.Text
            Dim Eski As String = StandIn.Tablo(C)
            Assert.Equal(2, C.DataGridView2.RowCount)
            ' Loading the file just saved replaces the project in place.
            C.LoadSettings_ = Dosya
            Dim n = C.TreeView1.Nodes(0)
            Assert.Equal(Agac, n.Text & n.Nodes(0).Text & n.Nodes(0).Nodes(0).Text)
            Assert.Equal(Eski, StandIn.Tablo(C))
            Assert.Equal(2, C.DataGridView1.RowCount)
        Finally
            IO.File.Delete(Dosya)
        End Try
    End Sub

    ' Two networks, each with a station and a group, and a tag line with no value fields.
    <Fact>
    Public Sub ProjectWithTwoNetworksLoadsWholeAndTakesAStationInTheSecond()
        Dim Dosya As String = IO.Path.Combine(StandIn.Dir, "iki.rtu"), S2 As String = "Station 2'2,1,Enb.,120,120,120,120,FH,0"
        ' The file is written by hand in the saved format, with fields split by ¶; the second tag
        ' line also carries a value field, 7, and an empty field after it.
        IO.File.WriteAllLines(Dosya, {"D¶1¶1¶1¶1¶1¶1¶1¶", "A¶Mod.TcpIp'127.0.0.1,15999,100,200", "B¶" & RtuPollTests.Station1, "C¶G1'Cycle 1",
            "A¶Mod.TcpIp'127.0.0.1,15998,100,200", "B¶" & S2, "C¶G2'Cycle 1",
            "Tag¶" & RtuPollTests.Station1 & "¶G1¶Cycle 1¶40001¶A¶Usigned int16", "Tag¶" & S2 & "¶G2¶Cycle 1¶40002¶B¶Usigned int16¶7¶"})
        C.LoadSettings_ = Dosya
        Dim Ag2 = C.TreeView1.Nodes(1)
        Assert.Equal(S2 & "G2'Cycle 1", Ag2.Nodes(0).Text & Ag2.Nodes(0).Nodes(0).Text)
        ' The first tag has empty value fields and the second keeps its 7, so both line forms
        ' load.
        Assert.Equal(RtuPollTests.Station1 & "|G1|Cycle 1|40001|A|Usigned int16|||" & vbLf & S2 & "|G2|Cycle 1|40002|B|Usigned int16|7||" & vbLf, StandIn.Tablo(C))
        D.Cevapla(Of Form)(Nothing)
        ' The station is added to the second network only: the first keeps 1 station and the
        ' second grows to 2.
        Tikla(Ag2, C.AddToolStripMenuItem)
        Assert.Equal({1, 2}, {C.TreeView1.Nodes(0).Nodes.Count, Ag2.Nodes.Count})
    End Sub

    <Fact>
    Public Sub RepeatedNameIsRefusedUntilItsTwinIsDeleted()
        Grup()
        Yaz(-1, 0, "40001")
        Yaz(-1, 0, "40002")
        Yaz(1, 1, "Tag 1")
        ' The mark typed in the group goes into the table with its row.
        Assert.False(C.TagListErr_())
        C.DataGridView1.CurrentCell = C.DataGridView1.Rows(0).Cells(0)
        C.DataGridView1.Rows(0).Selected = True
        C.DeleteToolStripMenuItem.PerformClick()
        ' Once row 0 is deleted the twin moves up to row 0, and its mark is cleared.
        Assert.Equal("", C.DataGridView1.Rows(0).Cells(1).ErrorText)
        Assert.True(C.TagListErr_())
    End Sub

    <Fact>
    Public Sub GroupDeletedLeavesTheNextGroupItsTags()
        Dim Ag = Proje()
        ' Deleting Inputs selects its station and drops Inputs' three tags, so the save starts
        ' from Outputs Pump.
        Tikla(Ag.Nodes(0).Nodes(0), C.DeleteGroup)
        Assert.Same(Ag.Nodes(0), C.TreeView1.SelectedNode)
        Assert.Equal(Hepsi.Skip(3), Kaydedilen())
    End Sub

    <Fact>
    Public Sub SelectionMovedByTheKeyboardChangesTheView()
        Dim Ag = Proje()
        Tikla(Ag.Nodes(1).Nodes(0))
        ' From Clock, the first Up reaches Station 3 and the second reaches Outputs, Station 1's
        ' last group.
        Kullanici.Fire(C.TreeView1, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Kullanici.Fire(C.TreeView1, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.Same(Ag.Nodes(0).Nodes(1), C.TreeView1.SelectedNode)
        Assert.Equal("Pump", C.DataGridView1.Rows(0).Cells(1).Value)
        ' Moving through the views by keyboard leaves the saved tags and their order unchanged.
        Assert.Equal(Hepsi, Kaydedilen())
    End Sub

    ' A click on the tree: the grid ends its edit as it loses focus, and no message is pumped
    ' before the selection moves.
    <Fact>
    Public Sub RowTypedWhenTheTreeIsClickedGoesBackWholeAndChecked()
        Dim Ag = Proje()
        Tikla(Ag.Nodes(0).Nodes(0))
        ' Address 5 is left in edit, and the click on Station 3 must still store it, as Inputs'
        ' fourth tag after Alarm.
        Yaz(-1, 0, "5", False)
        C.DataGridView1.EndEdit()
        Tikla(Ag.Nodes(1))
        Assert.Equal(Hepsi.Take(3).Concat({"Inputs Tag 1"}).Concat(Hepsi.Skip(3)), Kaydedilen())
        Tikla(Ag.Nodes(1).Nodes(0))
        ' A wrong address typed into Clock is stored with its mark, so the table reports an error
        ' and the mark shows again when Clock is shown.
        Yaz(-1, 0, "99999", False)
        C.DataGridView1.EndEdit()
        Tikla(Ag.Nodes(1))
        Assert.False(C.TagListErr_())
        Tikla(Ag.Nodes(1).Nodes(0))
        Assert.Equal("Wrong Address!", C.DataGridView1.Rows(2).Cells(0).ErrorText)
    End Sub

    <Fact>
    Public Sub ConnectTakesTheRowBeingTypedAndLocksTheViewUntilDisconnect()
        Dim Ag = Proje()
        Tikla(Ag.Nodes(0).Nodes(0))
        Yaz(-1, 0, "40007", False)
        ' Connect_ takes the row still in edit, then locks the grid: no new rows and a read-only
        ' address column.
        C.Connect_ = True
        Try
            Assert.True(C.Connect_)
            Assert.Contains("|Inputs|Cycle 1|40007|Tag 1|Usigned int16|", StandIn.Tablo(C))
            Assert.False(C.DataGridView1.AllowUserToAddRows)
            Assert.True(C.DataGridView1.Columns(0).ReadOnly)
        Finally
            ' The disconnect is in Finally so the control never stays connected for the next test;
            ' it also unlocks the grid.
            C.Connect_ = False
        End Try
        Assert.True(C.DataGridView1.AllowUserToAddRows)
        Assert.False(C.DataGridView1.Columns(0).ReadOnly)
    End Sub

    <Fact>
    Public Sub MarkGoesWhenTheTwinInAnotherGroupIsDeletedAndTheGroupIsShown()
        Dim Ag = Proje()
        Tikla(Ag.Nodes(1).Nodes(0))
        Yaz(-1, 0, "40040")
        ' Row 2 is renamed to Flow, which Inputs already holds, so the mark crosses groups.
        Yaz(2, 1, "Flow")
        Assert.Equal("Same Tag name detection!", C.DataGridView1.Rows(2).Cells(1).ErrorText)
        Tikla(Ag.Nodes(0).Nodes(0))
        C.DataGridView1.CurrentCell = C.DataGridView1.Rows(1).Cells(0)
        C.DataGridView1.Rows(1).Selected = True
        ' Row 1 of Inputs is Flow; once it is deleted, Clock's Flow has no twin, and showing Clock
        ' clears its mark.
        C.DeleteToolStripMenuItem.PerformClick()
        Tikla(Ag.Nodes(1).Nodes(0))
        Assert.Equal("", C.DataGridView1.Rows(2).Cells(1).ErrorText)
        Assert.True(C.TagListErr_())
    End Sub
End Class
