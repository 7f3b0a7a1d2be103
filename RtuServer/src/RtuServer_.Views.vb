Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The opening set-up: the separators of the current culture, and the lists that the code
    ''' reads before any connection, empty where nothing has filled them yet.
    ''' </summary>
    Private Sub Acılıs()
        Ayrac = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        AyracTime = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
        If NotAvaTagName Is Nothing Then NotAvaTagName = New String() {}
        If ServerIpArray Is Nothing Then ServerIpArray = New String() {}
        If ServerIp2Array Is Nothing Then ServerIp2Array = New String() {}
        GroupName = New String() {}
        GroupEnable = New Boolean() {}
    End Sub

    Private Kopya As New ArrayList

    ''' <summary>
    ''' The first free "Tag N": no row of either table and no name in NotAvaTagName has it.
    ''' </summary>
    Public Function TagNameBul()
        Dim idx As Integer
        Dim name_ As String

10:     idx = idx + 1 : name_ = "Tag " & idx
        For Each Satir As DataGridViewRow In DataGridView1.Rows
            If Satir.Cells(1).Value = name_ Then GoTo 10
        Next
        For Each Satir As DataGridViewRow In DataGridView2.Rows
            If Satir.Cells(4).Value = name_ Then GoTo 10
        Next
        If Array.IndexOf(NotAvaTagName, name_) > -1 Then GoTo 10
        Return name_
    End Function

    ''' <summary>
    ''' Network and station views show columns 0 to 2 locked with no adding or deleting; a group
    ''' view is open for editing while offline.
    ''' </summary>
    Private Sub Kilit(ByVal Kilitli As Boolean)
        ' Mono holds a row typed into the new-row placeholder as still being added until an edit
        ' ends on the placeholder itself, and a later AllowUserToAddRows then takes the view's last
        ' real row for the placeholder. That edit is ended there first.
        If DataGridView1.NewRowIndex > -1 Then
            DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.NewRowIndex).Cells(0)
            DataGridView1.CancelEdit()
        End If
        DataGridView1.Columns(0).ReadOnly = Kilitli
        DataGridView1.Columns(1).ReadOnly = Kilitli
        DataGridView1.Columns(2).ReadOnly = Kilitli
        DataGridView1.AllowUserToAddRows = Not Kilitli
        DataGridView1.AllowUserToDeleteRows = Not Kilitli
    End Sub

    ' Shows DataGridView2 row i (columns 3 to 7) as a new row of DataGridView1.
    Private Sub SatirGetir(ByVal i As Integer)
        Dim Tip As Object = DataGridView2.Rows(i).Cells(5).Value
        ' The type column is a combo box, which raises DataError on a value outside its list.
        If Not Column3.Items.Contains(Tip) Then Tip = Nothing
        Dim Yeni As Integer = DataGridView1.Rows.Add(DataGridView2.Rows(i).Cells(3).Value, DataGridView2.Rows(i).Cells(4).Value, Tip, DataGridView2.Rows(i).Cells(6).Value, DataGridView2.Rows(i).Cells(7).Value)
        ' The check's marks come with the row, so that the user sees which row to mend.
        For Each k In New Integer() {0, 1, 2, 4}
            DataGridView1.Rows(Yeni).Cells(k).ErrorText = DataGridView2.Rows(i).Cells(k + 3).ErrorText
        Next
    End Sub

    ' Every row in DataGridView2's order, so that row indices of the two tables match.
    Private Sub NetworkGetir()
        Kilit(True)
        DataGridView1.Rows.Clear()
        For i = 0 To DataGridView2.RowCount - 1
            SatirGetir(i)
        Next
        SenkronYap()
    End Sub

    Private Sub StationGetir(ByVal StationText As String)
        Kilit(True)
        DataGridView1.Rows.Clear()
        For i = 0 To DataGridView2.RowCount - 1
            If DataGridView2.Rows(i).Cells(0).Value = StationText Then SatirGetir(i)
        Next
        SenkronYap()
    End Sub

    ' Group names are unique over the tree, so a group's text finds its station's text.
    Private Function GrupIstasyon(ByVal GroupText As String) As String
        For Each Ag As TreeNode In TreeView1.Nodes
            For Each Ist As TreeNode In Ag.Nodes
                For Each Gr As TreeNode In Ist.Nodes
                    If Gr.Text = GroupText Then Return Ist.Text
                Next
            Next
        Next
        Return Nothing
    End Function

    Private Sub GroupGetir(ByVal GroupText As String)
        Dim Istasyon As String = GrupIstasyon(GroupText)
        Dim Ad() As String = Split(GroupText, "'")
        Kilit(Not Connect.Enabled)
        DataGridView1.Rows.Clear()
        For i = 0 To DataGridView2.RowCount - 1
            If DataGridView2.Rows(i).Cells(0).Value = Istasyon And DataGridView2.Rows(i).Cells(1).Value = Ad(0) Then SatirGetir(i)
        Next
        SenkronYap()
        ' Offline its rows are checked as Load checks the network's, so that no old mark stays.
        If Connect.Enabled Then HataKontrol()
    End Sub

    Private Sub GroupGotur(ByVal GroupText As String)
        ' Online the view adds and drops no rows, and the poll keeps its requests in columns 8
        ' and 9, which new rows would lose: nothing is carried back then.
        If Connect.Enabled = False Then Exit Sub
        Dim Istasyon As String = GrupIstasyon(GroupText)
        If Istasyon Is Nothing Then Exit Sub
        Dim Ad() As String = Split(GroupText, "'")
        Dim Yer As Integer = -1
        ' Scanning upwards, Yer ends at the group's first old row, or else just after the
        ' station's last row, so a station's tags stay together.
        For i = DataGridView2.RowCount - 1 To 0 Step -1
            If DataGridView2.Rows(i).Cells(0).Value = Istasyon Then
                If DataGridView2.Rows(i).Cells(1).Value = Ad(0) Then
                    DataGridView2.Rows.RemoveAt(i)
                    Yer = i
                ElseIf Yer = -1 Then
                    Yer = i + 1
                End If
            End If
        Next
        If Yer = -1 Then Yer = DataGridView2.RowCount
        For Each Satir As DataGridViewRow In DataGridView1.Rows
            If Not Satir.IsNewRow Then
                DataGridView2.Rows.Insert(Yer, Istasyon, Ad(0), Ad(1), Satir.Cells(0).Value, Satir.Cells(1).Value, Satir.Cells(2).Value, Satir.Cells(3).Value, Satir.Cells(4).Value)
                ' The marks go back too, as KayitGetir carries them: view columns 0, 1, 2, 4 to 3, 4, 5, 7.
                For Each k In New Integer() {0, 1, 2, 4}
                    DataGridView2.Rows(Yer).Cells(k + 3).ErrorText = Satir.Cells(k).ErrorText
                Next
                Yer += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' A signed millisecond count as TimeOfDay writes it, "-" first when negative; the hours
    ''' go on past 24.
    ''' </summary>
    Public Function Time(ByVal TotalMiliSec As Int32)
        Dim Ms As Long = Math.Abs(CLng(TotalMiliSec))
        Dim Isaret As String = ""
        If TotalMiliSec < 0 Then Isaret = "-"
        Return Isaret & Ms \ 3600000 & AyracTime & (Ms \ 60000) Mod 60 & AyracTime & (Ms \ 1000) Mod 60 & "." & Ms Mod 1000
    End Function

    ' The view is about to change (Connect too): a cell still being edited is committed, and the
    ' check its end of edit deferred runs now, while its node is still the selected one, so that
    ' its row goes back whole, with its name, and a write goes to its own tag.
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        If DataGridView1.IsCurrentCellInEditMode Then DataGridView1.EndEdit()
        BekleyenKontrol()
    End Sub

    ' True from an end of edit until its check has run.
    Private Bekleyen As Boolean

    ' The deferred check runs once, on the view it was made for.
    Private Sub BekleyenKontrol()
        If Not Bekleyen Then Exit Sub
        Bekleyen = False
        HataKontrol()
    End Sub

    ' The view always shows the selected node's rows, however the selection moved: a click, the
    ' keyboard, or the tree itself after a node was removed.
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim Node As TreeNode = e.Node
        If Not Node Is Nothing AndAlso Node.Text <> NodeOld_ Then
            ' The group shown so far goes back into the table before the view changes.
            If SelectNode = 2 Then GroupGotur(NodeOld_)
            SelectNode = Node.Level
            NodeOld_ = Node.Text
            If Node.Level = 0 Then NetworkGetir()
            If Node.Level = 1 Then StationGetir(Node.Text)
            If Node.Level = 2 Then
                NameSec.Text = Split(Node.Text, "'")(0)
                CycleSec.Text = Mid(Split(Node.Text, "'")(1), 7)
                GroupGetir(Node.Text)
            End If
        End If
    End Sub

    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        RaiseEvent MouseUp(Me, e)
        ' A right click does not move the selection, so the node under the mouse is taken here.
        If e.Button = MouseButtons.Right And Not TreeView1.GetNodeAt(e.X, e.Y) Is Nothing Then TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
        Dim Node As TreeNode = TreeView1.SelectedNode
        ' A node renamed since it was shown (its Properties, the host's setters) is shown anew, so
        ' that NodeOld_ holds its text.
        TreeView1_AfterSelect(TreeView1, New TreeViewEventArgs(Node))
        ' Every item of the menu edits the tree, so it opens only offline.
        If e.Button = MouseButtons.Right And GroupMenuEnb And Connect.Enabled Then
            Dim Seviye As Integer = -1
            If Not Node Is Nothing Then Seviye = Node.Level
            Network.Visible = Seviye < 1
            AddNet.Visible = TreeView1.Nodes.Count = 0
            PropertiesNet.Visible = Seviye = 0
            DeleteNet.Visible = Seviye = 0
            StationToolStripMenuItem.Visible = Seviye = 0 Or Seviye = 1
            ' Adding under a station would skip that station in StationAdrKontrol.
            AddToolStripMenuItem.Visible = Seviye = 0
            StationPropertiesTool.Visible = Seviye = 1
            DEleToolStripMenuItem.Visible = Seviye = 1
            Group.Visible = Seviye > 0
            AddGroup.Visible = Seviye = 1
            CycleAc.Visible = Seviye = 2
            NameAc.Visible = Seviye = 2
            DeleteGroup.Visible = Seviye = 2
            GroupMenu.Show(TreeView1, e.Location)
        End If
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        row = e.RowIndex
        col = e.ColumnIndex
        ' Mono adds a row typed into the new-row placeholder only after this event, so the
        ' check runs once the edit is over, unless the view changes first.
        Bekleyen = True
        BeginInvoke(New MethodInvoker(AddressOf BekleyenKontrol))
    End Sub

    Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        ' Rows are edited only in a group's view and only offline.
        If e.Button = MouseButtons.Right And DataGridMenuEnb And SelectNode = 2 And Connect.Enabled Then DataGridMenu.Show(DataGridView1, e.Location)
    End Sub

    ' New and pasted rows go before the current row, or before the new-row placeholder.
    Private Sub Insert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Insert.Click
        Dim Yer As Integer = DataGridView1.CurrentCellAddress.Y
        If Yer < 0 Then Yer = DataGridView1.RowCount - 1
        DataGridView1.Rows.Insert(Yer, 1)
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem_Click(sender, e)
        DeleteToolStripMenuItem_Click(sender, e)
    End Sub

    ' The copied rows are kept as values, in table order.
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Kopya.Clear()
        For Each Satir As DataGridViewRow In DataGridView1.Rows
            If Satir.Selected And Not Satir.IsNewRow Then Kopya.Add(New Object() {Satir.Cells(0).Value, Satir.Cells(1).Value, Satir.Cells(2).Value, Satir.Cells(3).Value, Satir.Cells(4).Value})
        Next
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Dim Yer As Integer = DataGridView1.CurrentCellAddress.Y
        If Yer < 0 Then Yer = DataGridView1.RowCount - 1
        For Each Satir As Object() In Kopya
            DataGridView1.Rows.Insert(Yer, Satir)
            Yer += 1
        Next
        ' A pasted copy repeats tag names, which the check flags.
        HataKontrol()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        For Each Satir As DataGridViewRow In DataGridView1.SelectedRows
            If Not Satir.IsNewRow Then DataGridView1.Rows.Remove(Satir)
        Next
        ' A name that was repeated may stand alone now, which the check clears.
        HataKontrol()
    End Sub

End Class
