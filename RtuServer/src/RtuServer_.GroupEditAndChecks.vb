' Handles editing of a group's name and cycle from a tree of groups and checks text entered into
' typed fields. The selected TreeView1 node's text has the form "name'rest", split on the
' apostrophe. NodeOld_ keeps the last committed text of that node. The Group*Change helpers use
' NodeOld_ to find matching DataGridView2 rows before it is overwritten. integer_kontrol, S5Time
' and TimeOfDay parse or format values and leave their result in Ret_Sayi or return it. karekter
' reports rejected characters through the GenericErr event.
Imports System.IO.Ports
Imports System.Windows.Forms

Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised by karekter with a message of the form "&lt;char&gt; Illegal Character".
    ''' </summary>
    Public Event GenericErr As GenericErr_EventHandler

    Private Sub CycleSec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CycleSec.KeyDown
        ' Any key other than Enter is ignored, so the edit is committed only on Enter or on
        ' leaving the field.
        If Not e.KeyData = Keys.Enter Then Exit Sub
        ' Rejecting anything that is not a plain number from 0 to 65535 first lets the implicit
        ' string-to-number comparisons below run without a conversion error.
        If integer_kontrol("Usigned int16", CycleSec.Text) = False Then Exit Sub
        ' Enter accepts cycles from 1 to 100, as leaving the field does.
        If CycleSec.Text < 1 Or CycleSec.Text > 100 Then
            CycleSec.BackColor = Color.Salmon
        Else
            CycleSec.BackColor = Color.LightGreen
            Dim splitted() As String
            ' Must run before NodeOld_ is updated, because it finds the grid rows by the group
            ' name stored in NodeOld_.
            GroupCycChange()
            splitted = Split(TreeView1.SelectedNode.Text, "'")
            ' Keeps the name part and replaces everything after the first apostrophe; for example
            ' "Group 2'Cycle 5" with 10 entered becomes "Group 2'Cycle 10".
            TreeView1.SelectedNode.Text = splitted(0) & "'Cycle " & CycleSec.Text
            NodeOld_ = TreeView1.SelectedNode.Text
        End If
    End Sub

    Private Sub CycleSec_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CycleSec.Validated
        If integer_kontrol("Usigned int16", CycleSec.Text) = False Then Exit Sub
        ' Same commit as the Enter handler, run when focus leaves the field.
        If CycleSec.Text < 1 Or CycleSec.Text > 100 Then
            CycleSec.BackColor = Color.Salmon
        Else
            CycleSec.BackColor = Color.LightGreen
            Dim splitted() As String
            GroupCycChange()
            splitted = Split(TreeView1.SelectedNode.Text, "'")
            TreeView1.SelectedNode.Text = splitted(0) & "'Cycle " & CycleSec.Text
            NodeOld_ = TreeView1.SelectedNode.Text
        End If
    End Sub


    ''' <summary>
    ''' Writes the new cycle into column 2 of every DataGridView2 row whose column 1 equals the
    ''' group name taken from NodeOld_, so all rows of the group change together.
    ''' </summary>
    Private Sub GroupCycChange()

        Dim splitted() As String
        splitted = Split(NodeOld_, "'")
        For num As Integer = 0 To DataGridView2.RowCount - 1
            If splitted(0) = DataGridView2.Rows(num).Cells(1).Value Then
                DataGridView2.Rows(num).Cells(2).Value = "Cycle " & CycleSec.Text
            End If
        Next
    End Sub
    Private Sub NameSec_Click(sender As Object, e As EventArgs) Handles NameSec.Click
        ' The field turns LemonChiffon while being edited, then Salmon or LightGreen once an Enter
        ' or leave commit is checked.
        NameSec.BackColor = Color.LemonChiffon
    End Sub

    Private Sub NameSec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NameSec.KeyDown
        If Not e.KeyData = Keys.Enter Then Exit Sub
        ' karekter rejects the apostrophe, which keeps the "name'rest" split of the node text
        ' intact.
        If karekter(NameSec.Text) = False Then Exit Sub
        If GroupNameKontrol(NameSec.Text) = False Then
            NameSec.BackColor = Color.Salmon
        Else
            NameSec.BackColor = Color.LightGreen
            Dim splitted() As String
            ' Renames the grid rows first, while NodeOld_ still holds the old name that the rows
            ' are matched on.
            GroupNameChange()
            splitted = Split(TreeView1.SelectedNode.Text, "'")
            ' Reads splitted(1), so the node text must contain an apostrophe.
            TreeView1.SelectedNode.Text = NameSec.Text & "'" & splitted(1)
            NodeOld_ = TreeView1.SelectedNode.Text
        End If
    End Sub
    Private Sub NameSec_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameSec.Validated
        If karekter(NameSec.Text) = False Then Exit Sub
        If GroupNameKontrol(NameSec.Text) = False Then
            NameSec.BackColor = Color.Salmon
        Else
            NameSec.BackColor = Color.LightGreen
            Dim splitted() As String
            GroupNameChange()
            splitted = Split(TreeView1.SelectedNode.Text, "'")
            TreeView1.SelectedNode.Text = NameSec.Text & "'" & splitted(1)
            NodeOld_ = TreeView1.SelectedNode.Text
        End If
    End Sub

    ''' <summary>
    ''' Replaces column 1 in every DataGridView2 row that still carries the old group name from
    ''' NodeOld_.
    ''' </summary>
    Private Sub GroupNameChange()

        Dim splitted() As String
        splitted = Split(NodeOld_, "'")
        For i As Integer = 0 To (DataGridView2.RowCount - 1)
            If splitted(0) = DataGridView2.Rows(i).Cells(1).Value Then
                DataGridView2.Rows(i).Cells(1).Value = NameSec.Text
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the lowest "Group n", starting at 1, whose name is not used by any third-level node.
    ''' For example, with "Group 1" and "Group 3" present it returns "Group 2".
    ''' </summary>
    Public Function GroupNameBul()

        Dim i As Integer
        Dim grno As String
        Dim grup As String = "Group "

' Each jump back to this label raises n by one and restarts the scan of all nodes.
bt: i = i + 1
        grno = grup + CStr(i)
        Dim splitted() As String
        For u As Integer = 0 To TreeView1.Nodes.Count - 1
            For c As Integer = 0 To TreeView1.Nodes(u).Nodes.Count - 1
                For v As Integer = 0 To TreeView1.Nodes(u).Nodes(c).Nodes.Count - 1
                    splitted = Split(TreeView1.Nodes(u).Nodes(c).Nodes(v).Text, "'")
                    If grno = splitted(0) Then
                        GoTo bt
                    End If
                Next
            Next
        Next
        Return grup + CStr(i)
    End Function
    ''' <summary>
    ''' Returns True when isim is the selected node's current name, since keeping the same name is
    ''' not a clash. Otherwise it returns False if any third-level node already has that name. Nodes
    ''' at other depths are not checked.
    ''' </summary>
    Public Function GroupNameKontrol(ByVal isim As String)
        Dim splitted() As String
        splitted = Split(TreeView1.SelectedNode.Text, "'")
        If isim = splitted(0) Then Return True
        For a As Integer = 0 To TreeView1.Nodes.Count - 1
            For s As Integer = 0 To TreeView1.Nodes(a).Nodes.Count - 1
                For d As Integer = 0 To TreeView1.Nodes(a).Nodes(s).Nodes.Count - 1
                    splitted = Split(TreeView1.Nodes(a).Nodes(s).Nodes(d).Text, "'")
                    If isim = splitted(0) Then Return False
                Next
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns False on empty text or at the first comma, apostrophe, slash, backslash, Chr(2) or
    ''' ¶. For "A/B" it raises GenericErr with "/ Illegal Character".
    ''' </summary>
    Public Function karekter(ByVal str As String)
        If str = "" Then Return False
        Dim sh As Integer
        For sh = 1 To str.Length
            If Mid(str, sh, 1) = "," Then GoTo a
            If Mid(str, sh, 1) = "'" Then GoTo a
            If Mid(str, sh, 1) = "/" Then GoTo a
            If Mid(str, sh, 1) = "\" Then GoTo a
            If Mid(str, sh, 1) = Chr(2) Then GoTo a
            If Mid(str, sh, 1) = "¶" Then GoTo a
        Next
        Return True
a:      str = Mid(str, sh, 1) & " Illegal Character"
        RaiseEvent GenericErr(Me, str)
        Return False
    End Function

    ''' <summary>
    ''' Checks textt against the type named by tip and, on success, stores the accepted text in
    ''' Ret_Sayi. Unknown tip values keep the default range 0 to 1.
    ''' </summary>
    Public Function integer_kontrol(ByVal tip As String, ByVal textt As String)
        Dim max As String
        Dim min As String
        If tip = "Date" Then
            Try
                Dim dat As Date = textt
                ' Only years 1991 to 2167 pass; the strict comparisons exclude 1990 and 2168.
                If dat.Year > 1990 And dat.Year < 2168 Then
                    Ret_Sayi = dat.ToShortDateString
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        ElseIf tip = "Time Of Day" Then
            Try
                Dim dat As Date = textt
                ' Parts are written without zero padding, so 42 ms gives ".42".
                Ret_Sayi = dat.Hour & AyracTime & dat.Minute & AyracTime & dat.Second & "." & Mid(dat.Millisecond.ToString, 1, 3)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
        min = "0"
        max = "1"

        If textt = "" Then Return False
        ' A trailing space, minus or plus is rejected before IsNumeric is asked.
        If Mid(textt, textt.Length, 1) = " " Then Return False
        If Mid(textt, textt.Length, 1) = "-" Then Return False
        If Mid(textt, textt.Length, 1) = "+" Then Return False
        ' Floatpoint does nothing here and falls through to the Single conversion at the end. It
        ' is the only type that reaches that code.
        If tip = "Floatpoint" Then


        ElseIf tip = "Boolean" Then

            ' Only 0 and 1 are accepted as numbers; other numbers fall through to the word check
            ' and fail.
            If IsNumeric(textt) Then
                If Val(textt) = 0 Then
                    Ret_Sayi = CStr(False)
                    Return True
                ElseIf Val(textt) = 1 Then
                    Ret_Sayi = CStr(True)
                    Return True
                End If
            End If


            If textt = "false" Then textt = "False"
            If textt = "FALSE" Then textt = "False"
            If textt = "true" Then textt = "True"
            If textt = "TRUE" Then textt = "True"
            If textt = "False" Then
                Ret_Sayi = CStr(False)
                Return True
            ElseIf textt = "True" Then
                Ret_Sayi = CStr(True)
                Return True
            Else : Return False
            End If

        Else

            If tip = "Bcd" Then
                min = "0"
                max = "9999"
            End If

            If tip = "Long Bcd" Then
                min = "0"
                max = "99999999"
            End If

            If tip = "Usigned int16" Then
                min = "0"
                max = "65535"
            End If

            If tip = "Signed int16" Then
                min = "-32768"
                max = "32767"
            End If

            If tip = "Usigned int32" Then
                min = "0"
                max = "4294967295"
            End If

            If tip = "Signed int32" Then
                min = "-2147483648"
                max = "2147483647"
            End If

            If IsNumeric(textt) Then
                For n As Integer = 1 To textt.Length
                    ' Exponent forms and decimal separators are refused, so only whole numbers
                    ' reach the range check.
                    If Mid(textt, n, 1) = "e" Or Mid(textt, n, 1) = "E" Then
                        Return False
                    ElseIf Mid(textt, n, 1) = "," Or Mid(textt, n, 1) = "." Then
                        Return False
                    End If
                Next
                ' For example, "70000" as Usigned int16 fails here because 70000 is above 65535.
                If Val(textt) > Val(max) Then Return False
                If Val(textt) < Val(min) Then Return False
                Ret_Sayi = textt
                Return True
            Else : Return False
            End If
        End If


        If textt = "" Then Return False
        If Mid(textt, textt.Length, 1) = " " Then Return False
        If Mid(textt, textt.Length, 1) = "-" Then Return False
        If Mid(textt, textt.Length, 1) = "+" Then Return False
        If IsNumeric(textt) Then
            Try
                ' Implicit conversion to Single; any failure is caught and returns False.
                Dim Deger As Single = textt
                Ret_Sayi = CStr(Deger)
                Return True
            Catch ex As Exception : Return False
            End Try
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Formats milliseconds into Ret_Sayi with coarser rounding for larger values and returns True.
    ''' Values above 9,990,000 return False. Integer assignment of "/" results rounds to nearest.
    ''' </summary>
    Public Function S5Time(ByVal TotalMiliSec As UInt32)
        Try
            Dim Hour As Integer
            Dim Minute As Integer
            Dim Second As Integer
            Dim MiliSecond As Long
            If TotalMiliSec > 9990000 Then
                Return False
            ElseIf TotalMiliSec > 999499 Then
                ' Rounds to 10 s. For 3,726,000 this gives 3,730,000, Hour 1, Minute 2, Second 10,
                ' giving "1", "2", "10.0" joined by AyracTime.
                MiliSecond = TotalMiliSec / 10000
                MiliSecond *= 10000
                Hour = TotalMiliSec / 3600000
                ' Undoes a round-up of the hour, so the hour never exceeds the elapsed time.
                If Hour * 3600000 > TotalMiliSec Then Hour -= 1
                Minute = ((MiliSecond - Hour * 3600000) / 60000)
                If Minute * 60000 + Hour * 3600000 > TotalMiliSec Then Minute -= 1
                Second = ((MiliSecond - Minute * 60000 - Hour * 3600000) / 1000)
                ' Rounding can push seconds or minutes to 60; these carry them into the next unit.
                If Second > 59 Then
                    Second = 0
                    Minute += 1
                End If
                If Minute > 59 Then
                    Minute = 0
                    Hour += 1
                End If
                Ret_Sayi = Hour & AyracTime & Minute & AyracTime & Second & ".0"
                Return True
            ElseIf TotalMiliSec > 99949 Then
                ' Rounds to whole seconds with the hour shown as 0. For 125,400, Minute is 2 and
                ' Second is 5.
                MiliSecond = TotalMiliSec / 1000
                MiliSecond *= 1000
                Ret_Sayi = "0" & AyracTime
                Minute = TotalMiliSec / 60000
                If Minute * 60000 > TotalMiliSec Then Minute -= 1
                Second = ((MiliSecond - Minute * 60000) / 1000)
                If Second > 59 Then
                    Second = 0
                    Minute += 1
                End If
                Ret_Sayi = Ret_Sayi & Minute & AyracTime & Second & ".0"
                Return True
            ElseIf TotalMiliSec > 994 Then
                ' Rounds to 100 ms. For 1,260, the value becomes 1,300, giving Minute 0, Second 1
                ' and MiliSecond 300.
                MiliSecond = TotalMiliSec / 100
                MiliSecond *= 100
                Ret_Sayi = "0" & AyracTime
                Minute = TotalMiliSec / 60000
                If Minute * 60000 > TotalMiliSec Then Minute -= 1
                Second = ((MiliSecond - Minute * 60000) / 1000)
                If Second * 1000 + Minute * 60000 > TotalMiliSec Then Second -= 1
                MiliSecond = MiliSecond - Minute * 60000 - Second * 1000
                ' A remainder above 900 is carried as a whole second.
                If MiliSecond > 900 Then
                    MiliSecond = 0
                    Second += 1
                End If
                If Second > 59 Then
                    Second = 0
                    Minute += 1
                End If
                Ret_Sayi = Ret_Sayi & Minute & AyracTime & Second & "." & MiliSecond
                Return True
            Else
                ' Up to 994 ms, rounds to 10 ms; 994 gives "0.990" after two zero fields.
                MiliSecond = TotalMiliSec / 10
                MiliSecond *= 10
                Ret_Sayi = "0" & AyracTime & "0" & AyracTime & "0." & MiliSecond
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


#Region "Function : TimeOfDay"

    ''' <summary>
    ''' Returns a string rather than setting Ret_Sayi. Anything past the last millisecond of a day
    ''' yields zero hours, minutes and seconds with ".0".
    ''' </summary>
    Public Function TimeOfDay(ByVal TotalMiliSec As UInt32)

        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Dim MiliSecond As Int16
        If TotalMiliSec > 86399999 Then Return "0" & AyracTime & "0" & AyracTime & "0.0"
        ' CByte rounds, so each unit is stepped down by one when the rounded value overshoots. For
        ' 45,296,789, hour 13 becomes 12, minute 35 becomes 34 and second 57 becomes 56, leaving
        ' 789 ms.
        Hour = CByte(TotalMiliSec / 3600000)
        If Hour * 3600000 > TotalMiliSec Then Hour -= 1
        Minute = CByte((TotalMiliSec - Hour * 3600000) / 60000)
        If Minute * 60000 + Hour * 3600000 > TotalMiliSec Then Minute -= 1
        Second = CByte((TotalMiliSec - Minute * 60000 - Hour * 3600000) / 1000)
        If Second * 1000 + Minute * 60000 + Hour * 3600000 > TotalMiliSec Then Second -= 1
        MiliSecond = TotalMiliSec - Second * 1000 - Minute * 60000 - Hour * 3600000
        Return Hour & AyracTime & Minute & AyracTime & Second & "." & MiliSecond
    End Function

#End Region
End Class
