' Exposes the control's station, group and tag settings, which are kept as text in TreeView1 node
' labels and DataGridView2 rows. Station nodes sit directly under the root node as
' "Name'v0,...,v8", and their child group nodes read "GroupName'Cycle N"; grid column 0 repeats
' the station text, column 1 holds the group name and column 2 the "Cycle N" text. Setters rewrite
' both the tree label and the matching grid cells so the two stay in step. Readers of the grid
' first call GroupGotur when a level-2 node is selected, so the grid shows that group. Other
' members show or hide toolbar items and resize SplitContainer1 to fit.
Imports System.IO.Ports
Imports System.Runtime.InteropServices

Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Parallel to GroupName by index. The flag is stored inverted relative to GroupEnable_, so
    ''' True here is reported as disabled.
    ''' </summary>
    Private GroupEnable() As Boolean
    Private GroupName() As String

    '------------------------------------------------
    '      AnInpBlockSize
    '------------------------------------------------
    Public Property AnInpBlockSize_(ByVal StationName As String) As UInt16
        Get
            ' The text before the first apostrophe is the station name; after it comes a comma
            ' list whose seventh field (index 6) is the block size. For "St1'1,2,3,4,5,6,40,8,9",
            ' asking for "St1" returns 40.
            Dim Readstrings() As String
            Dim RStrings() As String
            If TreeView1.Nodes.Count > 0 Then
                For i = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(i).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        Return Val(RStrings(6))
                    End If
                Next
            End If
            ' Reached when the tree is empty or no station matches. Val also yields 0 for a
            ' non-numeric field.
            Return 0
        End Get
        Set(ByVal value As UInt16)
            ' Edits are only accepted while Connect is enabled, and values outside 1..125 are
            ' silently dropped.
            If Connect.Enabled = False Then Exit Property
            If value < 1 Or value > 125 Then Exit Property
            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String
                For i = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(i).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        RStrings(6) = value
                        ' Rebuilds the label with exactly nine fields (indexes 0 to 8). The
                        ' station text needs at least that many, and any fields beyond index 8 are
                        ' left out.
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)
                        ' Grid rows are matched against the old node text, so this loop must run
                        ' before the node label is replaced below. In the other order, no row
                        ' would match.
                        For j = 0 To DataGridView2.RowCount - 1
                            If TreeView1.Nodes(0).Nodes(i).Text = DataGridView2.Rows(j).Cells(0).Value Then
                                DataGridView2.Rows(j).Cells(0).Value = FinalString
                            End If
                        Next
                        TreeView1.Nodes(0).Nodes(i).Text = FinalString
                        ' Only the first station with this name is updated.
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property
    '------------------------------------------------
    '      TagList
    '------------------------------------------------
    Public Function TagList_()
        ' Errors are skipped, so a missing selected node does not stop the copy below.
        On Error Resume Next

        If TreeView1.SelectedNode.Level = 2 And Connect.Enabled = True Then
            Call GroupGotur(TreeView1.SelectedNode.Text)

        End If
        ' Seven columns by RowCount rows, indexed (column, row). With no rows, the second bound is
        ' -1 and the array is empty.
        Dim TagList(6, DataGridView2.RowCount - 1) As String
        For i As Integer = 0 To DataGridView2.RowCount - 1
            TagList(0, i) = DataGridView2.Rows.Item(i).Cells(0).Value
            TagList(1, i) = DataGridView2.Rows.Item(i).Cells(1).Value
            TagList(2, i) = DataGridView2.Rows.Item(i).Cells(2).Value
            TagList(3, i) = DataGridView2.Rows.Item(i).Cells(3).Value
            TagList(4, i) = DataGridView2.Rows.Item(i).Cells(4).Value
            TagList(5, i) = DataGridView2.Rows.Item(i).Cells(5).Value
            TagList(6, i) = DataGridView2.Rows.Item(i).Cells(6).Value
        Next
        Return TagList
    End Function
    '------------------------------------------------
    '      TagListErr
    '------------------------------------------------
    Public Function TagListErr_()
        On Error Resume Next
        ' While connected (the Connect button disabled), the grid is not checked and the result is
        ' always True.
        If Connect.Enabled = False Then Return True

        ' Reloads the selected group into the grid so the check covers that group.
        If TreeView1.SelectedNode.Level = 2 Then
            Call GroupGotur(TreeView1.SelectedNode.Text)
        End If

        ' Only columns 3 to 5 are checked; the first non-empty ErrorText makes the result False.
        For i As Integer = 0 To DataGridView2.RowCount - 1
            If Not DataGridView2.Rows.Item(i).Cells(3).ErrorText = "" Then Return False
            If Not DataGridView2.Rows.Item(i).Cells(4).ErrorText = "" Then Return False
            If Not DataGridView2.Rows.Item(i).Cells(5).ErrorText = "" Then Return False
        Next
        Return True
    End Function
    '------------------------------------------------
    '      NotAvailableTagName
    '------------------------------------------------
    Public Sub NotAvailableTagName(ByVal TagName As Array)
        ' The caller's array is stored as given in NotAvaTagName.
        NotAvaTagName = TagName
    End Sub
    '------------------------------------------------
    '      GroupCycle
    '------------------------------------------------
    Public Property GroupCycle_(ByVal GroupName As String) As UInt16
        Get
            For i = 0 To DataGridView2.RowCount - 1
                If GroupName = DataGridView2.Rows(i).Cells(1).Value Then
                    ' Drops the six-character "Cycle " prefix: "Cycle 250" becomes "250", which is
                    ' converted to UInt16 on return. The first matching row wins, and 0 is
                    ' returned when none match.
                    Return Mid(DataGridView2.Rows(i).Cells(2).Value, 7, DataGridView2.Rows(i).Cells(2).Value.ToString.Length - 6)
                End If
            Next
            Return 0
        End Get
        Set(ByVal value As UInt16)


            ' Clamps to 1..10000. Because the type is UInt16, only 0 is below 1, so 0 becomes 1
            ' and 20000 becomes 10000.
            If value < 1 Then value = 1
            If value > 10000 Then value = 10000

            ' Every grid row of the group is updated, while in the tree only the first group node
            ' with that name is relabelled before the property exits.
            For i = 0 To DataGridView2.RowCount - 1
                If GroupName = DataGridView2.Rows(i).Cells(1).Value Then
                    DataGridView2.Rows(i).Cells(2).Value = "Cycle " & value
                End If
            Next
            If TreeView1.Nodes.Count > 0 Then
                Dim splitted() As String
                For i = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    For j = 0 To TreeView1.Nodes(0).Nodes(i).Nodes.Count - 1
                        splitted = Split(TreeView1.Nodes(0).Nodes(i).Nodes(j).Text, "'")
                        If GroupName = splitted(0) Then
                            TreeView1.Nodes(0).Nodes(i).Nodes(j).Text = GroupName & "'Cycle " & value
                            Exit Property
                        End If
                    Next
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the inverse of the stored flag and False for unknown names; the setter
    ''' stores the inverse and ignores unknown names. GroupName must be assigned first, because
    ''' Array.IndexOf throws on a null array.
    ''' </summary>
    Public Property GroupEnable_(ByVal Name As String) As Boolean
        Get
            Dim x As Integer = Array.IndexOf(GroupName, Name)
            If x > -1 Then
                If GroupEnable(x) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim x As Integer = Array.IndexOf(GroupName, Name)
            If x > -1 Then
                If value Then
                    GroupEnable(x) = False
                Else
                    GroupEnable(x) = True
                End If
            End If
        End Set
    End Property
    '------------------------------------------------
    '      CreateGroupList
    '------------------------------------------------
    Public Function CreateGroupList()
        ' Builds "station,group,cycle" strings, adding one entry each time the key differs from
        ' the previous row's. Only consecutive duplicates merge: rows (St1,G1,Cycle 100) twice,
        ' then (St1,G2,Cycle 50), give "St1,G1,100" and "St1,G2,50".
        On Error Resume Next
        Dim Value(-1) As String
        Dim GroupVal As String = ""
        For i = 0 To DataGridView2.RowCount - 1
            Dim CycleText() As String = Split(DataGridView2.Rows(i).Cells(2).Value, " ")
            Dim st() As String = Split(DataGridView2.Rows(i).Cells(0).Value, "'")
            Dim x As String = st(0) & "," & DataGridView2.Rows(i).Cells(1).Value & "," & CycleText(1)
            If GroupVal <> x Then
                ' Value starts empty (upper bound -1) and grows by one slot for each new entry.
                ReDim Preserve Value(Value.Length)
                Value(Value.Length - 1) = x
                GroupVal = x
            End If
        Next
        Return Value
    End Function
    ''' <summary>
    ''' The key is the full station text plus the group, without the cycle, and the result holds the
    ''' cycle numbers as UInt16. Because its key differs from CreateGroupList's, the two results can
    ''' differ in length when one group's rows carry different cycles.
    ''' </summary>
    Public Function CreateGroupListValue()
        On Error Resume Next
        Dim Value(-1) As UInt16
        Dim GroupVal As String = ""
        For i = 0 To DataGridView2.RowCount - 1
            Dim x As String = DataGridView2.Rows(i).Cells(0).Value & "," & DataGridView2.Rows(i).Cells(1).Value
            If GroupVal <> x Then
                Dim CycleText() As String = Split(DataGridView2.Rows(i).Cells(2).Value, " ")
                ReDim Preserve Value(Value.Length)
                Value(Value.Length - 1) = CycleText(1)
                GroupVal = x
            End If
        Next
        Return Value
    End Function
    '------------------------------------------------
    '      FileMenu_
    '------------------------------------------------
    Public Property FileMenu_() As Boolean
        Get
            ' Only NewButton is read, although the setter changes five items together.
            Return NewButton.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                NewButton.Visible = True
                OpenButton.Visible = True
                SaveButton.Visible = True
                SaveAs.Visible = True
                ToolStripSeparator3.Visible = True
            Else
                NewButton.Visible = False
                OpenButton.Visible = False
                SaveButton.Visible = False
                SaveAs.Visible = False
                ToolStripSeparator3.Visible = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Connect and DisConnect are shown and hidden together.
    ''' </summary>
    Public Property ConnectButton_() As Boolean
        Get
            Return Connect.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Connect.Visible = True
                DisConnect.Visible = True
            Else
                Connect.Visible = False
                DisConnect.Visible = False
            End If
        End Set
    End Property
    '------------------------------------------------
    '      ToolStrip_
    '------------------------------------------------
    Public Property ToolStrip_() As Boolean
        Get
            Return ToolStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The layout assumes a 25-pixel toolbar and a 22-pixel status strip. For a control 400
            ' pixels high with both visible, SplitContainer1 sits at Y=25 and is 400-25-22=353
            ' high; with the toolbar hidden, it moves to (0,0) and becomes 378 high.
            ToolStrip1.Visible = value
            If value = False Then
                Dim Pos As New Point
                SplitContainer1.Location = Pos
                If StatusStrip1.Visible Then
                    SplitContainer1.Height = Me.Height - 22
                Else
                    SplitContainer1.Height = Me.Height
                End If
            Else
                If StatusStrip1.Visible Then
                    SplitContainer1.Height = Me.Height - 25 - 22
                Else
                    SplitContainer1.Height = Me.Height - 25
                End If
                Dim Pos As New Point
                Pos.Y = 25
                SplitContainer1.Location = Pos
            End If
            Me.Refresh()
        End Set
    End Property

    '------------------------------------------------
    '      StatusStrip_
    '------------------------------------------------
    Public Property StatusStrip_() As Boolean
        Get
            Return StatusStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Only the height changes here, because the status strip sits below the split
            ' container and does not shift its top.
            StatusStrip1.Visible = value
            If value = False Then
                If ToolStrip1.Visible Then SplitContainer1.Height = Me.Height - 25 Else _
                                        SplitContainer1.Height = Me.Height
            Else
                If ToolStrip1.Visible Then SplitContainer1.Height = Me.Height - 22 - 25 Else _
                                        SplitContainer1.Height = Me.Height - 22
            End If
            Me.Refresh()
        End Set
    End Property
    '------------------------------------------------
    '             TreeviewMenu
    '------------------------------------------------
    Public Property TreeviewMenu_() As Boolean
        Get
            ' GroupMenuEnb holds the flag for the tree view menu.
            Return GroupMenuEnb
        End Get
        Set(ByVal Value As Boolean)
            GroupMenuEnb = Value
        End Set
    End Property
    '------------------------------------------------
    '             DataGridMenu
    '------------------------------------------------
    Public Property DataGridMenu_() As Boolean
        Get
            ' DataGridMenuEnb holds the flag for the grid menu.
            Return DataGridMenuEnb
        End Get
        Set(ByVal Value As Boolean)
            DataGridMenuEnb = Value
        End Set
    End Property
    '------------------------------------------------
    '             PlcErrorList
    '------------------------------------------------
    Public Function PlcErrorList_()
        On Error Resume Next
        ' Sized to the station count. Stations are listed in order and any unused trailing slots
        ' stay Nothing.
        Dim ret(TreeView1.Nodes(0).Nodes.Count - 1) As String
        Dim r As Integer
        ' A Salmon root node lists every station. Otherwise, only stations whose own node is
        ' Salmon are listed.
        If TreeView1.Nodes(0).BackColor = Color.Salmon Then
            For item As Integer = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                Dim Node() As String = Split(TreeView1.Nodes(0).Nodes(item).Text, "'")
                ret(r) = Node(0)
                r += 1
            Next
        Else
            For item As Integer = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                If TreeView1.Nodes(0).Nodes(item).BackColor = Color.Salmon Then
                    Dim Node() As String = Split(TreeView1.Nodes(0).Nodes(item).Text, "'")
                    ret(r) = Node(0)
                    r += 1
                End If
            Next
        End If
        Return ret
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Time(&HF7BEB5FA)
    End Sub

    Public Delegate Sub Connected_EventHandler(ByVal sender As Object, ByVal Status As Boolean)
    Public Delegate Sub GenericErr_EventHandler(ByVal sender As Object, ByVal Message As String)
    Public Delegate Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub MouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub ReadErr_EventHandler(ByVal sender As Object, ByVal TagId As UInteger)
    Public Delegate Sub ReadValue_EventHandler(ByVal sender As Object, ByVal TagId As UInteger, ByVal Value As String)
    Public Delegate Sub SetErr_EventHandler(ByVal sender As Object, ByVal TagId As UInteger)
    Public Delegate Sub TcpRcv()
    Public Delegate Sub TimeOut_EventHandler(ByVal sender As Object, ByVal StationName As String)

End Class
