Imports System.Reflection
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

    Private ReadOnly Host As New Form With {.Width = 800, .Height = 500}
    Private ReadOnly C As New RtuServer_ With {.Dock = DockStyle.Fill}
    ' Each modal dialog that comes up takes the next answer; one with none left is cancelled,
    ' so a stuck dialog can't hang the run.
    Private ReadOnly Cevap As New Queue(Of Action(Of Form))
    Private WithEvents Saat As New Timer With {.Interval = 50}

    Public Sub New()
        Host.Controls.Add(C)
        Host.Show()
        C.TreeviewMenu_ = True
        C.DataGridMenu_ = True
        Saat.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Saat.Stop()
        Host.Dispose()
    End Sub

    Private Sub Saat_Tick(sender As Object, e As EventArgs) Handles Saat.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible Then
                If Cevap.Count > 0 Then Cevap.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                Exit Sub
            End If
        Next
    End Sub

    ' Fills the next dialog, then presses its button.
    Private Sub Cevapla(Of T As Form)(doldur As Action(Of T), Optional tus As String = "OK")
        Cevap.Enqueue(Sub(f)
                          If doldur IsNot Nothing Then doldur(CType(f, T))
                          Bas(f, tus)
                      End Sub)
    End Sub

    ' Presses the dialog's button with this text, the message box's too.
    Private Shared Sub Bas(f As Control, text As String)
        For Each b As Control In f.Controls
            If TypeOf b Is Button AndAlso b.Text = text Then CType(b, Button).PerformClick() : Exit Sub
            Bas(b, text)
        Next
    End Sub

    Private Shared Sub Fire(target As Object, name As String, args As EventArgs)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ' A click on a tree node; a right click opens the tree menu, whose item is then clicked.
    Private Sub Tikla(node As TreeNode, Optional item As ToolStripItem = Nothing)
        C.TreeView1.SelectedNode = node
        Fire(C.TreeView1, "OnMouseUp", New MouseEventArgs(If(item Is Nothing, MouseButtons.Left, MouseButtons.Right), 1, 1000, 1000, 0))
        If item Is Nothing Then Exit Sub
        Assert.True(C.GroupMenu.Visible AndAlso item.Available)
        item.PerformClick()
        C.GroupMenu.Close()
    End Sub

    ' Types text into a cell of the view, a new row's cell when row is -1.
    Private Sub Yaz(row As Integer, col As Integer, text As String)
        Dim g As DataGridView = C.DataGridView1
        If row < 0 Then row = g.RowCount - 1
        g.CurrentCell = g.Rows(row).Cells(col)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        g.EndEdit()
        Application.DoEvents()
    End Sub

    Private Function Tablo() As String
        Dim s As String = ""
        For Each r As DataGridViewRow In C.DataGridView2.Rows
            For k = 0 To 7
                s &= r.Cells(k).Value & "|"
            Next
            s &= vbLf
        Next
        Return s
    End Function

    ' A network with the dialog's defaults, a station and a group, with the group shown.
    Private Function Grup() As TreeNode
        Cevapla(Of Form)(Nothing)
        Tikla(Nothing, C.AddNet)
        Cevapla(Of Form)(Nothing)
        Tikla(C.TreeView1.Nodes(0), C.AddToolStripMenuItem)
        Tikla(C.TreeView1.Nodes(0).Nodes(0), C.AddGroup)
        Tikla(C.TreeView1.Nodes(0).Nodes(0).Nodes(0))
        Return C.TreeView1.Nodes(0).Nodes(0).Nodes(0)
    End Function

    <Fact>
    Public Sub NetworkAddedThenItsPropertiesChanged()
        Cevapla(Of NetProperties)(Sub(n) n.ComboBox1.Text = "COM7")
        Tikla(Nothing, C.AddNet)
        Assert.Equal("Mod.Rtu'COM7,9600,None,1,None,100,500", C.TreeView1.Nodes(0).Text)

        Dim Oku As String = ""
        Cevap.Enqueue(Sub(f)
                          Dim n = CType(f, NetProperties)
                          Oku = n.ComboBox2.Text & n.ComboBox3.Text & n.NumericUpDown1.Value
                          n.ModbusTcp.Checked = True
                          n.NumericUpDown3.Value = 1502
                          n.NumericUpDown2.Value = 250
                          Bas(f, "OK")
                      End Sub)
        Tikla(C.TreeView1.Nodes(0), C.PropertiesNet)
        Assert.Equal("9600None500", Oku)
        Assert.Equal("Mod.TcpIp'127.0.0.1,1502,250,500", C.TreeView1.Nodes(0).Text)
        Assert.True(C.ModbusMode_)
        Assert.Equal(1502, CInt(C.TcpIpPort_))
    End Sub

    <Fact>
    Public Sub StationAddedEditedAndDeletedWithItsTags()
        Dim g = Grup()
        Dim st = g.Parent
        Assert.Equal("Station 1'0,2,Enb.,120,120,120,120,FH,0", st.Text)
        Yaz(-1, 0, "40001")
        ' The station's click carries the group's tag into the table.
        Cevapla(Of StationProperties)(Sub(s) s.NumericUpDown5.Value = 7)
        Tikla(st, C.StationPropertiesTool)
        Assert.Equal("Station 1'7,2,Enb.,120,120,120,120,FH,0", st.Text)
        Assert.Equal(st.Text & "|Group 1|Cycle 1|40001|Tag 1|Usigned int16|0||" & vbLf, Tablo())
        Assert.Equal("Tag 1", C.DataGridView1.Rows(0).Cells(1).Value)

        Cevapla(Of Form)(Nothing)
        Tikla(st, C.DEleToolStripMenuItem)
        Assert.Equal(0, C.TreeView1.Nodes(0).Nodes.Count)
        Assert.Equal("", Tablo())
    End Sub

    <Fact>
    Public Sub StationRefusedForANameOrAnAddressInUse()
        Grup()
        Dim Renk As New List(Of Color)
        ' Name in use, then address in use: the dialog comes back each time, the field marked.
        Cevapla(Of StationProperties)(Sub(s) s.TextBox1.Text = "Station 1")
        Cevap.Enqueue(Sub(f)
                          Dim s = CType(f, StationProperties)
                          Renk.Add(s.TextBox1.BackColor)
                          s.TextBox1.Text = "Station 2"
                          s.NumericUpDown5.Value = 0
                          Bas(f, "OK")
                      End Sub)
        Cevapla(Of StationProperties)(Sub(s) Renk.Add(s.NumericUpDown5.BackColor), "Cancel")
        Tikla(C.TreeView1.Nodes(0), C.AddToolStripMenuItem)
        Assert.Equal({Color.Salmon, Color.Salmon}, Renk)
        Assert.Equal(1, C.TreeView1.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub GroupAddedRenamedRecycledAndDeleted()
        Dim g = Grup()
        Assert.Equal("Group 1'Cycle 1", g.Text)
        Yaz(-1, 0, "40001")
        Tikla(g.Parent)
        Tikla(g, C.NameAc)
        C.NameSec.Text = "Pumps"
        Fire(C.NameSec, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Tikla(g, C.CycleAc)
        C.CycleSec.Text = "5"
        Fire(C.CycleSec, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("Pumps'Cycle 5", g.Text)
        Assert.Equal(g.Parent.Text & "|Pumps|Cycle 5|40001|Tag 1|Usigned int16|0||" & vbLf, Tablo())

        Tikla(g, C.DeleteGroup)
        Assert.Equal(0, C.TreeView1.Nodes(0).Nodes(0).Nodes.Count)
        Assert.Equal("", Tablo())
    End Sub

    <Fact>
    Public Sub TagsTypedIntoAGroupAreChecked()
        Grup()
        Yaz(-1, 0, "40001")
        Yaz(-1, 0, "70000")
        Yaz(-1, 0, "1")
        Yaz(2, 1, "Tag 1")
        Dim v = C.DataGridView1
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
        Fire(v, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
        Assert.True(C.DataGridMenu.Visible)
        v.CurrentCell = v.Rows(0).Cells(0)
        v.Rows(0).Selected = True
        C.CutToolStripMenuItem.PerformClick()
        v.CurrentCell = v.Rows(1).Cells(0)
        C.PasteToolStripMenuItem.PerformClick()
        C.DataGridMenu.Close()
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
            Dim Agac As String = C.TreeView1.Nodes(0).Text & g.Parent.Text & g.Text
            Dim Eski As String = Tablo()
            Assert.Equal(2, C.DataGridView2.RowCount)
            C.LoadSettings_ = Dosya
            Dim n = C.TreeView1.Nodes(0)
            Assert.Equal(Agac, n.Text & n.Nodes(0).Text & n.Nodes(0).Nodes(0).Text)
            Assert.Equal(Eski, Tablo())
            Assert.Equal(2, C.DataGridView1.RowCount)
        Finally
            IO.File.Delete(Dosya)
        End Try
    End Sub
End Class
