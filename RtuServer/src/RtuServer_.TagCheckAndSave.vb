' Checks the tag rows edited in DataGridView1 and saves, clears or reopens the project file.
' HataKontrol sorts each row's address into a range class, fills in default names and types, marks
' bad cells through ErrorText, and takes normalized text from the Ret_Sayi field after each
' integer_kontrol call. While Connect is disabled it checks only the column-4 cell at the row and
' col fields, then queues a write for the matching DataGridView2 row. Kaydet writes the tree and
' DataGridView2 as pilcrow-separated lines to FileName_, which the Save As, Save, New and Open
' handlers set or clear first, and GetStreamReader chooses the encoding for reading that file
' back.
Imports System.IO
Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Kaydet saves this and DataGridMenuEnb as the fifth and sixth 0/1 flags of the file's first
    ''' line.
    ''' </summary>
    Dim GroupMenuEnb As Boolean
    Dim DataGridMenuEnb As Boolean
    ''' <summary>
    ''' Goes between the zeros of a default Floatpoint value, so a comma here gives "0,0".
    ''' </summary>
    Dim Ayrac As Char
    ''' <summary>
    ''' Joins the parts of a default Time Of Day value, so a colon here gives "0:0:0.0".
    ''' </summary>
    Dim AyracTime As Char
    ''' <summary>
    ''' Any tag name found in this array is reported as a duplicate.
    ''' </summary>
    Dim NotAvaTagName() As String
    ''' <summary>
    ''' Read straight after each integer_kontrol call as the accepted text for the cell just
    ''' checked.
    ''' </summary>
    Dim Ret_Sayi As String
    ''' <summary>
    ''' Together with col, this picks the single cell that the col = 4 branch of HataKontrol
    ''' rechecks.
    ''' </summary>
    Dim row As Integer
    Dim col As Integer
    ''' <summary>
    ''' An empty value means no file has been chosen yet, so SaveButton goes through Save As.
    ''' </summary>
    Public FileName_ As String
    Public Event GenericErr_ As GenericErr_EventHandler

    Private Sub HataKontrol()
        ' Any error before the row loop, such as having no selected tree node, jumps to the end
        ' and leaves the grids untouched.
        On Error GoTo Atla7
        TagCount.Text = DataGridView2.RowCount

        Dim Sayı, Str As String
        Dim Sayac, Sayac1 As Integer

        ' Only the text before the first apostrophe is kept, because it is compared with
        ' DataGridView2 column 1 to find duplicates in other groups.
        Dim SaveSelectNode() As String = Split(TreeView1.SelectedNode.Text, "'")
        Dim SelectNodeName As String = SaveSelectNode(0)

        If Connect.Enabled = True Then
            Dim Bul As Integer
            Dim ListCount As Integer = 1
            ' While the grid shows its blank new-row line, the loops stop one row earlier so that
            ' line is not checked.
            If DataGridView1.AllowUserToAddRows = True Then ListCount = 2

            Dim NameList As New ArrayList
            For Sayac = 0 To DataGridView1.RowCount - ListCount
                NameList.Add(DataGridView1.Item(1, Sayac).Value)
            Next

            Dim PlcName As New ArrayList
            For Sayac = 0 To DataGridView2.RowCount - 1
                PlcName.Add(DataGridView2.Item(4, Sayac).Value)
            Next

            For Sayac = 0 To DataGridView1.RowCount - ListCount
                ' Sayı holds the address class: 0 is invalid, 1 is a leading zero or below 10000,
                ' and 2, 3 and 4 are the 1, 3 and 4 ranges; the type and write rules below depend
                ' on it.
                Sayı = 0
                DataGridView1.Rows(Sayac).Cells(0).ErrorText = String.Empty
                DataGridView1.Rows(Sayac).Cells(1).ErrorText = String.Empty
                DataGridView1.Rows(Sayac).Cells(2).ErrorText = String.Empty
                DataGridView1.Rows(Sayac).Cells(4).ErrorText = String.Empty
                On Error GoTo Atla1
                Str = DataGridView1.Item(0, Sayac).Value
                ' An empty or blank address skips classification, so Sayı stays 0 without an
                ' address error, but the name checks still run.
                If Str = "" Or Mid(Str, 1, 1) = " " Then GoTo Atla1
                ' An h prefix means hex: "h10" becomes 16. A negative result has 65536 added, so
                ' -1 becomes 65535.
                If Mid(Str, 1, 1) = "h" Or Mid(Str, 1, 1) = "H" Then
                    If Str.Length > 1 Then
                        Str = Mid(Str, 2, Str.Length - 1)
                        Str = Val("&H" & Str)
                        If Str < 0 Then Str = 32768 + Str + 32768
                    Else
                        GoTo Atla1
                    End If
                End If
                If integer_kontrol("Usigned int32", Str) = False Then GoTo Atla1
                If Ret_Sayi > 0 Then
                    ' This test runs first, so "412" is class 1 although it starts with 4, and
                    ' "040001" is class 1 because 40001 is at most 65535.
                    If Ret_Sayi.StartsWith("0") Or Ret_Sayi < 10000 Then
                        If Ret_Sayi <= 65535 Then
                            Sayı = 1
                        End If
                    ElseIf Ret_Sayi.StartsWith("4") Then
                        ' "40010" and "400010" are class 4, while "40000" and "465536" stay 0 and
                        ' are flagged.
                        If Ret_Sayi > 40000 And Ret_Sayi <= 49999 _
                                        Or Ret_Sayi > 400000 And Ret_Sayi <= 465535 Then
                            Sayı = 4
                        End If
                    ElseIf Ret_Sayi.StartsWith("3") Then
                        If Ret_Sayi > 30000 And Ret_Sayi <= 39999 _
                                        Or Ret_Sayi > 300000 And Ret_Sayi <= 365535 Then
                            Sayı = 3
                        End If
                    ElseIf Ret_Sayi.StartsWith("1") And Ret_Sayi > 9999 _
                            AndAlso (Ret_Sayi > 10000 And Ret_Sayi <= 19999 _
                                     Or Ret_Sayi > 100000 And Ret_Sayi <= 165535) Then
                        ' Class 2 covers 10001 to 19999 and 100001 to 165535; 10000 itself stays
                        ' 0.
                        Sayı = 2
                    End If
                End If
                If Sayı = 0 Then DataGridView1.Item(0, Sayac).ErrorText = "Wrong Address!"
                ' The normalized address is written back even when it is flagged as wrong.
                DataGridView1.Item(0, Sayac).Value = Ret_Sayi
' From here on, any runtime error lands on Atla3 and marks the type cell as wrong.
Atla1:          On Error GoTo Atla3
                ' Defaults are filled only when both the name and the type are empty and the
                ' address is class 1 to 4.
                If DataGridView1.Item(1, Sayac).Value = "" And DataGridView1.Item(2, Sayac).Value = "" Then
                    If Sayı = 1 Or Sayı = 2 Then
                        DataGridView1.Item(1, Sayac).Value = TagNameBul()
                        DataGridView1.Item(2, Sayac).Value = "Boolean"
                    End If
                    If Sayı = 3 Or Sayı = 4 Then
                        DataGridView1.Item(1, Sayac).Value = TagNameBul()
                        DataGridView1.Item(2, Sayac).Value = "Usigned int16"
                    End If
                End If
                If DataGridView1.Item(1, Sayac).Value = "" Or Mid(DataGridView1.Item(1, Sayac).Value, 1, 1) = " " Then DataGridView1.Item(1, Sayac).ErrorText = "Tag Name Empty!"
                If karekter(DataGridView1.Item(1, Sayac).Value) = False Then DataGridView1.Item(1, Sayac).ErrorText = "Illegal character!"
                ' IndexOf returns the first match, so the first row with a name passes and every
                ' later repeat is flagged.
                Bul = NameList.IndexOf(DataGridView1.Item(1, Sayac).Value)
                If Bul > -1 Then If Not Sayac = Bul Then DataGridView1.Item(1, Sayac).ErrorText = "Same Tag name detection!"
                ' In group view, a name already present in DataGridView2 column 4 under a
                ' different group also counts as a duplicate.
                If SelectNode = 2 Then
                    Bul = PlcName.IndexOf(DataGridView1.Item(1, Sayac).Value)
                    If Bul > -1 Then If SelectNodeName <> DataGridView2.Item(1, Bul).Value Then DataGridView1.Item(1, Sayac).ErrorText = "Same Tag name detection!"
                End If
                Bul = Array.IndexOf(NotAvaTagName, DataGridView1.Item(1, Sayac).Value)
                If Bul > -1 Then DataGridView1.Item(1, Sayac).ErrorText = "Same Tag name detection!"
                Str = DataGridView1.Item(2, Sayac).Value
                ' Classes 1 and 2 accept only Boolean; classes 3 and 4 accept the 16-bit and
                ' 32-bit types listed; class 0 accepts none.
                If Sayı = 1 Or Sayı = 2 Then If Str = "Boolean" Then GoTo Atla
                If Sayı = 3 Or Sayı = 4 Then
                    If Str = "Usigned int16" Or Str = "Signed int16" _
                                Or Str = "Bcd" Or Str = "Date" Then GoTo Atla
                    If Str = "Usigned int32" Or Str = "Signed int32" _
                                Or Str = "Long Bcd" Or Str = "Floatpoint" _
                                Or Str = "Time Of Day" Then GoTo Atla
                End If
' This is reached when no type rule matched, or through an error; the column-3 default step is
' then skipped.
Atla3:          DataGridView1.Item(2, Sayac).ErrorText = "Wrong value type!"
                GoTo Atla5
Atla:
                ' The column-3 value is checked against the row's type and, if it is rejected,
                ' replaced by a default for that type.
                If integer_kontrol(Str, DataGridView1.Item(3, Sayac).Value) = False Then
                    If Str = "Boolean" Then
                        DataGridView1.Item(3, Sayac).Value = False
                    ElseIf Str = "Floatpoint" Then
                        DataGridView1.Item(3, Sayac).Value = "0" & Ayrac & "0"
                    ElseIf Str = "Time Of Day" Then
                        DataGridView1.Item(3, Sayac).Value = "0" & AyracTime & "0" & AyracTime & "0.0"
                    ElseIf Str = "Date" Then
                        DataGridView1.Item(3, Sayac).Value = Now.ToShortDateString()
                    Else
                        DataGridView1.Item(3, Sayac).Value = 0
                    End If
                Else
                    DataGridView1.Item(3, Sayac).Value = Ret_Sayi
                End If
Atla5:
                ' The write value is cleared for a blank entry, a non-numeric address, or a
                ' 3-range or 1-range address: "30005" is cleared, while "40005" is checked.
                If DataGridView1.Item(4, Sayac).Value = "" Then GoTo Atla6
                If DataGridView1.Item(4, Sayac).Value = " " Then GoTo Atla6
                If Not IsNumeric(DataGridView1.Item(0, Sayac).Value) Then GoTo Atla6
                If DataGridView1.Item(0, Sayac).Value.ToString.StartsWith("3") _
                                And DataGridView1.Item(0, Sayac).Value > 30000 Then GoTo Atla6
                If DataGridView1.Item(0, Sayac).Value.ToString.StartsWith("1") _
                                And DataGridView1.Item(0, Sayac).Value > 9999 Then GoTo Atla6
                ' The type is taken from column 2 as it stands, even when that cell was flagged.
                If integer_kontrol(DataGridView1.Item(2, Sayac).Value, DataGridView1.Item(4, Sayac).Value) = True Then
                    DataGridView1.Item(4, Sayac).Value = Ret_Sayi
                    Sayac1 = 1
                Else
                    DataGridView1.Item(4, Sayac).ErrorText = "Wrong Value!"
                End If
                ' A checked write value stays; only the skipped ones are cleared.
                Continue For
Atla6:
                DataGridView1.Item(4, Sayac).Value = ""
            Next
        ElseIf col = 4 Then
            DataGridView1.Item(4, row).ErrorText = String.Empty
            If DataGridView1.Item(4, row).Value = "" Or Mid(DataGridView1.Item(4, row).Value, 1, 1) = " " Then
                DataGridView1.Item(4, row).Value = ""
            Else
                If integer_kontrol(DataGridView1.Item(2, row).Value, DataGridView1.Item(4, row).Value) = True Then
                    DataGridView1.Item(4, row).Value = Ret_Sayi
                    ' Sayac1 is an Integer, so True stores -1, which later compares equal to True.
                    Sayac1 = True
                Else
                    DataGridView1.Item(4, row).ErrorText = "Wrong Value!"
                End If
            End If
            ' Only the first DataGridView2 row whose name matches is updated, and then the sub
            ' ends.
            For Sayac = 0 To DataGridView2.RowCount - 1
                If DataGridView2.Item(4, Sayac).Value = DataGridView1.Item(1, row).Value Then
                    ' Addresses such as 5 or 40005 may queue a write, while 10005 or 30005 have
                    ' their value cleared.
                    If DataGridView1.Item(0, row).Value < 10000 Or DataGridView1.Item(0, row).Value > 40000 Then
                        If Sayac1 = True Then
                            ' Takes the first free YazVar slot from YazSıra up to the
                            ' second-to-last one; the row is recorded only if it is not already in
                            ' YazRowNo, and the scan stops at the first free slot either way.
                            For konum As Integer = YazSıra To YazVar.Length - 2
                                If YazVar(konum) = False Then
                                    PollSyc_ = PollTime
                                    If Array.IndexOf(YazRowNo, Sayac) = -1 Then
                                        YazRowNo(konum) = Sayac
                                        YazVar(konum) = True
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Else
                        DataGridView1.Item(4, row).Value = ""
                    End If
                    ' Column 7 mirrors the checked value and its error text.
                    DataGridView2.Item(7, Sayac).Value = DataGridView1.Item(4, row).Value
                    DataGridView2.Item(7, Sayac).ErrorText = DataGridView1.Item(4, row).ErrorText
                    Exit Sub
                End If
            Next
        End If
Atla7:
    End Sub

    ''' <summary>
    ''' Asks for a target path, stores it in FileName_ and saves; an empty tree raises GenericErr_
    ''' instead.
    ''' </summary>
    Private Sub SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAs.Click

        If TreeView1.Nodes.Count = 0 Then
            RaiseEvent GenericErr_(Me, "Project is empty!")
            Exit Sub
        End If
        If SaveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        FileName_ = SaveFileDialog1.FileName

        Kaydet()

    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        If TreeView1.Nodes.Count = 0 Then
            RaiseEvent GenericErr_(Me, "Project is empty!")
            Exit Sub
        End If
        ' With no file chosen yet, the click is routed through Save As so a path is picked first.
        If FileName_ = "" Then
            SaveAs.PerformClick()
        Else
            Kaydet()
        End If

    End Sub

    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        NewButtonYrd()
    End Sub
    ''' <summary>
    ''' Brings back an empty project and switches off adding and deleting rows in DataGridView1.
    ''' </summary>
    Private Sub NewButtonYrd()
        DataGridView1.Rows.Clear()
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView2.Rows.Clear()
        TreeView1.Nodes.Clear()
        FileName_ = ""
    End Sub
    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        DataGridView1.Rows.Clear()
        DataGridView2.Rows.Clear()
        TreeView1.Nodes.Clear()
        FileName_ = ""
        ' FileName_ must hold the chosen path before KayitGetir runs.
        FileName_ = OpenFileDialog1.FileName
        KayitGetir()
    End Sub

    Private Sub Kaydet()
        Dim satır As String

        Try
            ' In group view, GroupGotur gets the selected node text before anything is written.
            If SelectNode = 2 Then GroupGotur(TreeView1.SelectedNode.Text)

            Dim FSave As StreamWriter
            ' False overwrites any existing file instead of appending to it.
            FSave = My.Computer.FileSystem.OpenTextFileWriter(FileName_, False)
            'Window Style Save
            If Not NewButton.Visible Then satır = "D¶0¶" Else satır = "D¶1¶"
            If Not Connect.Visible Then satır = satır & "0¶" Else satır = satır & "1¶"
            If Not ToolStrip1.Visible Then satır = satır & "0¶" Else satır = satır & "1¶"
            If Not StatusStrip1.Visible Then satır = satır & "0¶" Else satır = satır & "1¶"
            If Not GroupMenuEnb Then satır = satır & "0¶" Else satır = satır & "1¶"
            If Not DataGridMenuEnb Then satır = satır & "0¶" Else satır = satır & "1¶"
            satır = satır & "1¶"
            FSave.WriteLine(satır)

            ' The tree is written depth first, so each A line comes before its B lines and each B
            ' line before its C lines; only three levels are stored.
            For Sayac As Integer = 0 To TreeView1.Nodes.Count - 1
                satır = "A¶" & TreeView1.Nodes(Sayac).Text
                FSave.WriteLine(satır)
                For Sayac1 As Integer = 0 To TreeView1.Nodes(Sayac).Nodes.Count - 1
                    satır = "B¶" & TreeView1.Nodes(Sayac).Nodes(Sayac1).Text
                    FSave.WriteLine(satır)
                    For Sayac2 As Integer = 0 To TreeView1.Nodes(Sayac).Nodes(Sayac1).Nodes.Count - 1
                        satır = "C¶" & TreeView1.Nodes(Sayac).Nodes(Sayac1).Nodes(Sayac2).Text
                        FSave.WriteLine(satır)
                    Next
                Next
            Next
            ' Each tag line is "Tag" followed by the eight DataGridView2 columns in order, 0 to 7.
            For sayac As Integer = 0 To DataGridView2.RowCount - 1
                satır = "Tag¶" & DataGridView2.Item(0, sayac).Value & "¶" & DataGridView2.Item(1, sayac).Value & "¶" & DataGridView2.Item(2, sayac).Value & "¶" & DataGridView2.Item(3, sayac).Value & "¶"
                satır = satır & DataGridView2.Item(4, sayac).Value & "¶" & DataGridView2.Item(5, sayac).Value & "¶" & DataGridView2.Item(6, sayac).Value & "¶" & DataGridView2.Item(7, sayac).Value
                FSave.WriteLine(satır)
            Next

            FSave.Close()
        Catch Ex As Exception
            ' Any failure to open or write the file is reported through GenericErr_ instead of
            ' being thrown.
            RaiseEvent GenericErr_(Me, "File Save Error:" & Ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The caller gets an open reader for FileName_ and has to close it.
    ''' </summary>
    Public Function GetStreamReader()
        On Error GoTo Atla
        Dim CodingKontrol As System.IO.StreamReader
        Dim TestSplit() As String
        CodingKontrol = My.Computer.FileSystem.OpenTextFileReader(FileName_)
        TestSplit = Split(CodingKontrol.ReadLine(), "¶")
        CodingKontrol.Close()
        ' If the first line splits on the pilcrow under the default reader encoding, the file is
        ' reopened the same way.
        If TestSplit.Length > 1 Then Return My.Computer.FileSystem.OpenTextFileReader(FileName_)
Atla:
        ' Otherwise, or after any error while testing, the file is reopened with the system's
        ' default ANSI encoding.
        Return My.Computer.FileSystem.OpenTextFileReader(FileName_, System.Text.Encoding.Default)
    End Function
End Class
