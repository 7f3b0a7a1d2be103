''' <summary>
''' Drives the RtuServer_1 component from a Windows Forms test panel, with each button either
''' reading one of its properties into a control or writing a control's value back. Values typed by
''' the user are written only after an IsNumeric check and a fixed range check, and out-of-range
''' input is silently ignored. Button26 fills the grid and both combo boxes from TagList_, and the
''' combo boxes supply the keys for the per-station and per-group properties, so that refresh must
''' happen before those settings can be used. Component events then drive the rest: they switch
''' which buttons are enabled, colour rows by tag id and put values read from the device into the
''' grid.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Flips the Boolean property, so each click reverses the previous state; Buttons 2 to 6
        ' below follow the same pattern for their own properties.
        If RtuServer_1.FileMenu_ = False Then RtuServer_1.FileMenu_ = True Else RtuServer_1.FileMenu_ = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If RtuServer_1.ConnectButton_ = False Then RtuServer_1.ConnectButton_ = True Else RtuServer_1.ConnectButton_ = False
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If RtuServer_1.ToolStrip_ = False Then RtuServer_1.ToolStrip_ = True Else RtuServer_1.ToolStrip_ = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If RtuServer_1.StatusStrip_ = False Then RtuServer_1.StatusStrip_ = True Else RtuServer_1.StatusStrip_ = False
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If RtuServer_1.TreeviewMenu_ = False Then RtuServer_1.TreeviewMenu_ = True Else RtuServer_1.TreeviewMenu_ = False
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If RtuServer_1.DataGridMenu_ = False Then RtuServer_1.DataGridMenu_ = True Else RtuServer_1.DataGridMenu_ = False
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Settings are loaded only when the dialog returns OK, and loading happens by assigning
        ' the chosen path to the LoadSettings_ property rather than by calling a method.
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            RtuServer_1.LoadSettings_ = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then
            RtuServer_1.SaveSettings_(SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        MsgBox(RtuServer_1.FileName_)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' The caption is rewritten together with the flag so that it names the action the next
        ' click will perform, for example "AutoStart Disable" while AutoStart_ is True.
        If RtuServer_1.AutoStart_ = False Then RtuServer_1.AutoStart_ = True : Button10.Text = "AutoStart Disable" Else RtuServer_1.AutoStart_ = False : Button10.Text = "AutoStart Enable"
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        TextBox1.Text = RtuServer_1.Connect_
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        TextBox3.Text = RtuServer_1.PcBaudrate_
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' IsNumeric runs first so that the later comparisons between the text and numbers can
        ' convert the string without throwing; a value such as 9600 passes, while 4800 or 1000000
        ' is dropped without any message.
        If IsNumeric(TextBox3.Text) Then
            If TextBox3.Text >= 9600 And TextBox3.Text <= 921600 Then
                RtuServer_1.PcBaudrate_ = TextBox3.Text
            End If
        End If
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        TextBox4.Text = RtuServer_1.ComPort_
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        RtuServer_1.ComPort_ = TextBox4.Text
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ComboBox3.SelectedItem = RtuServer_1.PcParity_
    End Sub


    Private Sub ComboBox3_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDownClosed
        RtuServer_1.PcParity_ = ComboBox3.SelectedItem
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        ' The combo box is zero-based while the stop-bit value starts at 1, so a PcStopBit_ of 2
        ' selects index 1; the DropDownClosed handler below adds the 1 back.
        ComboBox4.SelectedIndex = RtuServer_1.PcStopBit_ - 1
    End Sub

    Private Sub ComboBox4_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.DropDownClosed
        RtuServer_1.PcStopBit_ = ComboBox4.SelectedIndex + 1
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ComboBox5.SelectedItem = RtuServer_1.PcFlowCon_
    End Sub

    Private Sub ComboBox5_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.DropDownClosed
        RtuServer_1.PcFlowCon_ = ComboBox5.SelectedItem
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        TextBox5.Text = RtuServer_1.PollTime_
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        If IsNumeric(TextBox5.Text) Then
            ' Accepts poll times from 10 to 10000; because the test is "> 9", a value of 9.5 would
            ' also pass.
            If TextBox5.Text > 9 And TextBox5.Text <= 10000 Then
                RtuServer_1.PollTime_ = TextBox5.Text
            End If
        End If
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        TextBox9.Text = RtuServer_1.TimeOutTime_
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        If IsNumeric(TextBox9.Text) Then
            ' Accepts timeouts from 100 to 10000, using the same strict lower bound as the poll
            ' time.
            If TextBox9.Text > 99 And TextBox9.Text <= 10000 Then
                RtuServer_1.TimeOutTime_ = TextBox9.Text
            End If
        End If
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Try
            ' TagList_ is indexed as (field, tag), with seven fields per tag, so the number of
            ' tags is the total element count divided by 7; for example, 21 elements give 3 rows,
            ' with i running from 0 to 2.
            Dim tagList As Array = RtuServer_1.TagList_
            Dim splitArray() As String
            Dim i As Integer
            ' All three lists are cleared before refilling so that repeated refreshes do not
            ' duplicate rows or keys.
            DataGridView1.Rows.Clear()
            ComboBox1.Items.Clear()
            ComboBox2.Items.Clear()
            For i = 0 To (tagList.Length / 7) - 1
                DataGridView1.Rows.Add(tagList(0, i), tagList(1, i), tagList(2, i), tagList(3, i), tagList(4, i), tagList(5, i), tagList(6, i))
            Next
            For i = 0 To DataGridView1.RowCount - 1
                ' Only the text before the first apostrophe in column 0 is used, and each distinct
                ' prefix becomes a ComboBox2 entry that later acts as the station key for the
                ' per-station properties.
                splitArray = Split(DataGridView1.Rows(i).Cells(0).Value, "'")
                Dim j As Integer
                For j = 0 To ComboBox2.Items.Count - 1
                    If (splitArray(0) = ComboBox2.Items.Item(j).ToString) Then
                        ' A duplicate skips the Add by jumping to the end of the outer loop body,
                        ' which keeps ComboBox2 free of repeated station keys.
                        GoTo jump
                    End If
                Next
                ComboBox2.Items.Add(splitArray(0))
jump:
            Next
            For i = 0 To DataGridView1.RowCount - 1
                Dim j As Integer
                For j = 0 To ComboBox1.Items.Count - 1
                    ' Collects the distinct column-1 values into ComboBox1, which become the group
                    ' keys passed to GroupCycle_.
                    If (DataGridView1.Rows(i).Cells(1).Value = ComboBox1.Items.Item(j).ToString()) Then
                        GoTo jump1
                    End If
                Next
                ComboBox1.Items.Add(DataGridView1.Rows(i).Cells(1).Value)
jump1:

            Next
        Catch ex As Exception
            ' Any exception raised while reading the tag list or filling the grid is reported in a
            ' message box and the refresh stops there, so the grid may be left partly filled.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' SelectedIndex becomes -1 when nothing is selected, for example after the list is cleared
        ' during a refresh, and there is then no group key to look up.
        If ComboBox1.SelectedIndex < 0 Then

            Exit Sub
        End If
        TextBox8.Text = RtuServer_1.GroupCycle_(ComboBox1.SelectedItem)
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        If ComboBox1.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox8.Text) Then
            ' Group cycles from 1 to 100 are accepted; zero and negative values fail the "> 0"
            ' test.
            If TextBox8.Text > 0 And TextBox8.Text <= 100 Then
                RtuServer_1.GroupCycle_(ComboBox1.SelectedItem) = TextBox8.Text
            End If
        End If
    End Sub

    Private Sub ComboBox2_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDownClosed
        TextBox10.Text = RtuServer_1.StationAdress_(ComboBox2.SelectedItem)
    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox10.Text) Then
            ' Station addresses from 0 to 255, inclusive at both ends, are accepted.
            If TextBox10.Text >= 0 And TextBox10.Text <= 255 Then
                RtuServer_1.StationAdress_(ComboBox2.SelectedItem) = TextBox10.Text
            End If
        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        TextBox11.Text = RtuServer_1.FailRepeatedQueries_(ComboBox2.SelectedItem)
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox11.Text) Then
            If TextBox11.Text >= 0 And TextBox11.Text <= 10 Then
                RtuServer_1.FailRepeatedQueries_(ComboBox2.SelectedItem) = TextBox11.Text
            End If
        End If
    End Sub

    Private Sub CheckBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseClick
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        ' Writes the checkbox's current Checked state to the selected station's flag and relabels
        ' the checkbox to match.
        If CheckBox1.Checked = True Then
            RtuServer_1.FunctionCode6EnbDis_(ComboBox2.SelectedItem) = True
            CheckBox1.Text = "Function Code 6 Enable"
        Else
            RtuServer_1.FunctionCode6EnbDis_(ComboBox2.SelectedItem) = False
            CheckBox1.Text = "Function Code 6 Disable"
        End If
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        ' Reads the station's flag back into the checkbox; setting Checked in code does not raise
        ' MouseClick, so this sync does not write the value back to the component.
        If RtuServer_1.FunctionCode6EnbDis_(ComboBox2.SelectedItem) = True Then
            CheckBox1.Checked = True
            CheckBox1.Text = "Function Code 6 Enable"
        Else
            CheckBox1.Checked = False
            CheckBox1.Text = "Function Code 6 Disable"
        End If
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        TextBox12.Text = RtuServer_1.CoilBlockSize_(ComboBox2.SelectedItem)
    End Sub


    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox12.Text) Then
            ' Coil and discrete-input block sizes accept 8 to 2000, while the holding and
            ' analog-input sizes further down are limited to 8 to 125.
            If TextBox12.Text >= 8 And TextBox12.Text <= 2000 Then
                RtuServer_1.CoilBlockSize_(ComboBox2.SelectedItem) = TextBox12.Text
            End If
        End If
    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        TextBox13.Text = RtuServer_1.DiscInpBlockSize_(ComboBox2.SelectedItem)
    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox13.Text) Then
            If TextBox13.Text >= 8 And TextBox13.Text <= 2000 Then
                RtuServer_1.DiscInpBlockSize_(ComboBox2.SelectedItem) = TextBox13.Text
            End If
        End If
    End Sub

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button41.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        TextBox15.Text = RtuServer_1.HoldingBlockSize_(ComboBox2.SelectedItem)
    End Sub

    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox15.Text) Then
            If TextBox15.Text >= 8 And TextBox15.Text <= 125 Then
                RtuServer_1.HoldingBlockSize_(ComboBox2.SelectedItem) = TextBox15.Text
            End If
        End If
    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        TextBox14.Text = RtuServer_1.AnInpBlockSize_(ComboBox2.SelectedItem)
    End Sub

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        If ComboBox2.SelectedIndex = -1 Then Exit Sub
        If IsNumeric(TextBox14.Text) Then
            If TextBox14.Text >= 8 And TextBox14.Text <= 125 Then
                RtuServer_1.AnInpBlockSize_(ComboBox2.SelectedItem) = TextBox14.Text
            End If
        End If
    End Sub
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ' Connecting is refused while TagListErr_ reads False; otherwise the tag table is
        ' refreshed through Button26 first, so the grid rows match tag ids before any read events
        ' arrive.
        If RtuServer_1.TagListErr_ = False Then
            MsgBox("Tag table found error!")
            Exit Sub
        End If
        Button26.PerformClick()
        RtuServer_1.Connect_ = True
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        ' Re-enables the file and refresh buttons at once instead of waiting for the Connected_
        ' event to do it.
        RtuServer_1.Connect_ = False
        Button7.Enabled = True
        Button8.Enabled = True
        Button26.Enabled = True
    End Sub
    ''' <summary>
    ''' The grid's current cell position, kept up to date by CurrentCellChanged and read in
    ''' CellEndEdit to find out which cell was just edited.
    ''' </summary>
    Dim row As Integer, col As Integer

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged

        row = DataGridView1.CurrentCellAddress.Y
        col = DataGridView1.CurrentCellAddress.X
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ' Only edits in column index 7 are forwarded, as a write to Value_ for that row; this
        ' works because rows are added in tag order, so a row index equals a tag id.
        If col = 7 Then RtuServer_1.Value_(row) = DataGridView1.Rows(row).Cells(7).Value
    End Sub
    Private Sub RtuServer_1_Connected_(ByVal sender As Object, ByVal Status As Boolean) Handles RtuServer_1.Connected_
        ' Connected_ reports the link state: while connected, loading, saving, connecting and
        ' refreshing are disabled and only disconnect stays enabled, and the reverse applies when
        ' disconnected.
        TextBox1.Text = Status
        If Status = False Then
            Button7.Enabled = True
            Button8.Enabled = True
            Button24.Enabled = True
            Button25.Enabled = False
            Button26.Enabled = True
        Else
            Button7.Enabled = False
            Button8.Enabled = False
            Button24.Enabled = False
            Button25.Enabled = True
            Button26.Enabled = False
        End If
    End Sub

    Private Sub RtuServer_1_TimeOut_(ByVal sender As Object, ByVal StationName As String) Handles RtuServer_1.TimeOut_
        ' A timeout from any station drops the whole connection before the station name is shown.
        RtuServer_1.Connect_ = False
        MsgBox(StationName + " Timeout")
    End Sub

    Private Sub RtuServer_1_GenericErr_(ByVal sender As Object, ByVal Message As String) Handles RtuServer_1.GenericErr_
        MsgBox(Message)
    End Sub

    Private Sub RtuServer_1_ReadErr_(ByVal sender As Object, ByVal TagId As UInteger) Handles RtuServer_1.ReadErr_
        ' Ids beyond the last grid row are ignored; with an empty grid, RowCount - 1 is -1, so
        ' every id exits here.
        If TagId > DataGridView1.RowCount - 1 Then Exit Sub
        ' Salmon marks a row whose read failed; the same colour is used for set failures below,
        ' and the ReadValue_ handler clears it.
        DataGridView1.Rows(TagId).DefaultCellStyle.BackColor = Color.Salmon
    End Sub

    Private Sub RtuServer_1_SetErr_(ByVal sender As Object, ByVal TagId As UInteger) Handles RtuServer_1.SetErr_
        If TagId > DataGridView1.RowCount - 1 Then Exit Sub
        DataGridView1.Rows(TagId).DefaultCellStyle.BackColor = Color.Salmon
    End Sub

    Private Sub RtuServer_1_ReadValue_(ByVal sender As Object, ByVal TagId As UInteger, ByVal Value As String) Handles RtuServer_1.ReadValue_
        If TagId > DataGridView1.RowCount - 1 Then Exit Sub
        ' The value read from the device goes into column 6, and a row still marked Salmon from an
        ' earlier error is returned to white once a value arrives.
        DataGridView1.Rows(TagId).Cells(6).Value = Value
        If DataGridView1.Rows(TagId).DefaultCellStyle.BackColor = Color.Salmon Then DataGridView1.Rows(TagId).DefaultCellStyle.BackColor = Color.White
    End Sub
End Class
