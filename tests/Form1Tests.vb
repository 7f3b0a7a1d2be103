Imports System.IO
Imports Vb2005RtuServerExample
Imports Xunit

''' <summary>
''' Form1, the example program, driven through its own buttons, boxes and grid as a user drives it;
''' the control polls the stand-in.
''' </summary>
<Collection("StandIn")>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly F As New Form1
    Private ReadOnly K As New Kullanici
    Private ReadOnly Rtu As String = "Mod.Rtu'" & StandIn.Port & ",9600,None,1,None,20,300"

    Public Sub New()
        F.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The disconnect comes first, so polling stops before the form and the control are
        ' disposed.
        F.RtuServer_1.Connect_ = False
        K.Dispose()
        F.Dispose()
    End Sub

    ' Load Settings and its file dialog.
    Private Sub Yukle(ByVal Dosya As String)
        ' The answer is queued before the button, because Button7 opens the file dialog modally.
        K.Dosya(Dosya, "Open")
        F.Button7.PerformClick()
    End Sub

    ' Text typed into a box, then its button pressed.
    Private Shared Sub Gir(ByVal Kutu As TextBox, ByVal Metin As String, ByVal Tus As Button)
        Kutu.Text = Metin
        Tus.PerformClick()
    End Sub

    ' An item picked from a drop-down list.
    Private Shared Sub Sec(ByVal Kutu As ComboBox, ByVal Oge As String)
        Kutu.SelectedItem = Oge
        ' The item is set in code, then the event that closing the list raises is fired, as a
        ' user's pick raises it.
        Kullanici.Fire(Kutu, "OnDropDownClosed", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ButtonsAndBoxesSetTheControl()
        Dim c = F.RtuServer_1
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1}, {"Station 1|G1|Cycle 1|40001|H|Usigned int16"}))
        For Each b In {F.Button1, F.Button2, F.Button3, F.Button4, F.Button5, F.Button6}
            b.PerformClick()
        Next
        ' Each of the six buttons turns off one of the control's menus or bars.
        Assert.Equal({False, False, False, False, False, False}, {c.FileMenu_, c.ConnectButton_, c.ToolStrip_, c.StatusStrip_, c.TreeviewMenu_, c.DataGridMenu_})

        Gir(F.TextBox3, "19200", F.Button14)
        Gir(F.TextBox4, "/dev/ttyS3", F.Button16)
        Sec(F.ComboBox3, "Even")
        Sec(F.ComboBox4, "2")
        Sec(F.ComboBox5, "XOnXOff")
        ' A poll time under 10 ms is ignored.
        Gir(F.TextBox5, "5", F.Button18)
        Gir(F.TextBox9, "700", F.Button28)
        ' The poll time of 5 was ignored, so 20 stays, while 700 replaces 300: the text reads
        ' port, baud, parity, stop bits, handshake, 20, 700.
        Assert.Equal("Mod.Rtu'/dev/ttyS3,19200,Even,2,XOnXOff,20,700", c.TreeView1.Nodes(0).Text)

        F.Button26.PerformClick()
        F.ComboBox2.SelectedItem = "Station 1"
        Gir(F.TextBox10, "9", F.Button30)
        Gir(F.TextBox11, "3", F.Button32)
        F.CheckBox1.Checked = False
        ' Unchecking alone is not enough; the fired mouse click is what turns the station's Enb.
        ' into Dis.
        Kullanici.Fire(F.CheckBox1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Gir(F.TextBox12, "16", F.Button31)
        Gir(F.TextBox13, "24", F.Button36)
        Gir(F.TextBox15, "32", F.Button40)
        Gir(F.TextBox14, "40", F.Button38)
        ' TextBox15 is set before TextBox14, yet 32 lands in the sixth field and 40 in the
        ' seventh.
        Assert.Equal("Station 1'9,3,Dis.,16,24,32,40,FH,0", c.TreeView1.Nodes(0).Nodes(0).Text)
        F.ComboBox1.SelectedItem = "G1"
        Gir(F.TextBox8, "7", F.Button27)
        Assert.Equal("G1'Cycle 7", c.TreeView1.Nodes(0).Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub ProjectSavedAndLoadedThroughTheDialogs()
        Dim c = F.RtuServer_1
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1, RtuPollTests.Station2}, {"Station 1|G1|Cycle 1|40001|H|Usigned int16", "Station 2|G2|Cycle 3|1|C|Boolean"}))
        Dim Agac As String = c.TreeView1.Nodes(0).Text & c.TreeView1.Nodes(0).Nodes(1).Nodes(0).Text, Tablo As String = StandIn.Tablo(c)
        ' A fresh GUID name, so no earlier file is overwritten.
        Dim Yeni As String = Path.Combine(StandIn.Dir, Guid.NewGuid().ToString() & ".rtu")
        K.Dosya(Yeni, "Save")
        F.Button8.PerformClick()
        ' Another project is loaded between the save and the reload, so the asserts can only pass
        ' if the saved file brings the old tree and table back.
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1}, {"Station 1|G9|Cycle 1|40001|X|Usigned int16"}))
        Yukle(Yeni)
        Assert.Equal(Yeni, c.FileName_)
        Assert.Equal(Agac, c.TreeView1.Nodes(0).Text & c.TreeView1.Nodes(0).Nodes(1).Nodes(0).Text)
        Assert.Equal(Tablo, StandIn.Tablo(c))
    End Sub

    <Fact>
    Public Sub AutoStartConnectsTheLoadedProject()
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1}, {"Station 1|G1|Cycle 1|40001|H|Usigned int16"}))
        F.Button10.PerformClick()
        Assert.Equal("AutoStart Disable", F.Button10.Text)
        ' AutoStart does not connect at once; TextBox1 turns "True" within five seconds.
        Assert.False(F.RtuServer_1.Connect_)
        Assert.True(StandIn.Until(Function() F.TextBox1.Text = "True", 5))
    End Sub

    <Fact>
    Public Sub ConnectReadsWritesAndDisconnects()
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1}, {"Station 1|G1|Cycle 1|30002|I|Usigned int16", "Station 1|G1|Cycle 1|40601|H|Usigned int16"}))
        F.Button24.PerformClick()
        Dim g = F.DataGridView1
        Assert.Equal(2, g.RowCount)
        ' Tag 0 is input register 30002, which is 1 * 1000 + 123 = 1123; the read value shows in
        ' column 6.
        Assert.True(StandIn.Until(Function() g.Rows(0).Cells(6).Value = "1123"))
        Kullanici.Yaz(g, 1, 7, "321")
        Assert.True(StandIn.Until(Function() g.Rows(1).Cells(6).Value = "321"))
        ' 321 typed into column 7 of row 1 is written to 40601, which is holding register 600, and
        ' read back.
        Assert.Equal(321, StandIn.Holding(600))
        F.Button25.PerformClick()
        Assert.Equal("False", F.TextBox1.Text)
        ' After the disconnect, the load, save, connect and Button26 buttons are enabled again and
        ' Button25 is disabled.
        Assert.Equal({True, True, True, True, False}, {F.Button7.Enabled, F.Button8.Enabled, F.Button24.Enabled, F.Button26.Enabled, F.Button25.Enabled})
    End Sub

    <Fact>
    Public Sub StationNotServedTimesOutAndDisconnects()
        Yukle(StandIn.Project(Rtu, {"Station 7'7,1,Enb.,120,120,120,120,FH,0"}, {"Station 7|G1|Cycle 1|40001|H|Usigned int16"}))
        F.Button24.PerformClick()
        ' The timeout comes up as a message box, whose text K collects.
        Assert.True(StandIn.Until(Function() K.Mesajlar.Contains("Station 7 Timeout")))
        Assert.Equal("False", F.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub TableWithAnErrorIsRefusedUntilMended()
        Dim c = F.RtuServer_1
        Yukle(StandIn.Project(Rtu, {RtuPollTests.Station1}, {"Station 1|G1|Cycle 1|70000|H|Usigned int16"}))
        F.Button24.PerformClick()
        ' The only message is the table error, and the control stays offline.
        Assert.Equal({"Tag table found error!"}, K.Mesajlar)
        Assert.False(c.Connect_)
        ' The row is mended in its group's view, where its mark shows.
        c.TreeView1.SelectedNode = c.TreeView1.Nodes(0).Nodes(0).Nodes(0)
        Assert.Equal("Wrong Address!", c.DataGridView1.Rows(0).Cells(0).ErrorText)
        Kullanici.Yaz(c.DataGridView1, 0, 0, "40001")
        F.Button24.PerformClick()
        Assert.True(c.Connect_)
    End Sub
End Class
