' Exposes the link settings and the per-station settings of the RTU server control as properties
' whose real storage is the text of TreeView1's nodes. The root node holds a one-line summary of
' the link, either serial RTU or TCP/IP plus poll and timeout times, and it is rebuilt from the
' backing fields whenever a link property changes. Each child node is one station, written as a
' name, an apostrophe and at least nine comma-separated fields. Station properties split that
' text, read or replace one field and write the rebuilt string back. Station setters first update
' matching DataGridView2 rows, then the node, and do nothing while Connect is disabled.
#Region "  ** using **"
Imports System
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Strings
Imports System.Resources.ResourceManager

#End Region

Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

#Region "  ** property Open&Close **"

#End Region

#Region "  ** property PollTime, TimeOutTime, TcpIpAdress, PcPort, Modbus mode, -> Open&Close **"

    ''' <summary>
    ''' The getter returns the backing field directly. The setter keeps the new value only when a
    ''' root node exists; with an empty tree the value is silently dropped.
    ''' </summary>
    Public Property PollTime_() As UInt16
        Get
            Return PollTime
        End Get
        Set(ByVal value As UInt16)

            ' The root node's text is the visible copy of the link settings, so storing a value
            ' without rebuilding that text would leave the two out of step.
            If TreeView1.Nodes.Count > 0 Then
                PollTime = value
                If ModbusMode = False Then
                    ' Here ModbusMode is False, the serial case. The summary is "Mod.Rtu'"
                    ' followed by port, baudrate, parity, stop bits, flow control, poll time and
                    ' timeout, joined by commas.
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                Else
                    ' In the TCP case, with TcpIpNo "X", port 502, poll 100 and timeout 1000, this
                    ' gives "Mod.TcpIp'X,502,100,1000".
                    TreeView1.Nodes(0).Text = "Mod.TcpIp'" & TcpIpNo & "," & TcpIpPort & "," & PollTime & "," & TimeOutTime
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as PollTime_. The value is stored only if the root node exists, and
    ''' the summary is rebuilt in whichever format ModbusMode selects.
    ''' </summary>
    Public Property TimeOutTime_() As UInt16
        Get
            Return TimeOutTime
        End Get
        Set(ByVal value As UInt16)

            ' Without a root node the assignment is skipped, so a later read still returns the old
            ' timeout.
            If TreeView1.Nodes.Count > 0 Then
                TimeOutTime = value

                If ModbusMode = False Then
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                Else
                    TreeView1.Nodes(0).Text = "Mod.TcpIp'" & TcpIpNo & "," & TcpIpPort & "," & PollTime & "," & TimeOutTime
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Switching the mode rewrites the root text in the other format. The serial and TCP fields are
    ''' all kept, so flipping back restores the previous summary.
    ''' </summary>
    Public Property ModbusMode_() As Boolean
        Get
            Return ModbusMode
        End Get
        Set(ByVal value As Boolean)

            ' The mode itself is only changed when the tree has a root node.
            If TreeView1.Nodes.Count > 0 Then
                ModbusMode = value
                If ModbusMode Then
                    TreeView1.Nodes(0).Text = "Mod.TcpIp'" & TcpIpNo & "," & TcpIpPort & "," & PollTime & "," & TimeOutTime
                Else
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' A new TCP address changes the root text only in TCP mode. In serial mode it is stored
    ''' silently and appears once ModbusMode_ is set to True.
    ''' </summary>
    Public Property TcpIpNo_() As String
        Get
            Return TcpIpNo
        End Get
        Set(ByVal value As String)

            If TreeView1.Nodes.Count > 0 Then
                TcpIpNo = value
                ' In serial mode the summary does not include the address, so the text is left
                ' unchanged.
                If ModbusMode Then
                    TreeView1.Nodes(0).Text = "Mod.TcpIp'" & TcpIpNo & "," & TcpIpPort & "," & PollTime & "," & TimeOutTime
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads back the whole root summary as built by the link setters, or an empty string when the
    ''' tree has no nodes.
    ''' </summary>
    Public Overloads Property NetworkInfo_() As String
        Get

            ' The root node's text is the only place the combined link string exists, so the
            ' getter reads it rather than rebuilding it.
            If TreeView1.Nodes.Count > 0 Then
                Return TreeView1.Nodes(0).Text
            Else
                Return ""
            End If

        End Get
        Set(ByVal value As String)

            ' The setter stores the given string in TcpIpNo. In TCP mode it also replaces the
            ' entire root text with that string verbatim, rather than building the "Mod.TcpIp'"
            ' summary.
            If TreeView1.Nodes.Count > 0 Then
                TcpIpNo = value
                If ModbusMode Then
                    TreeView1.Nodes(0).Text = value
                End If
            End If

        End Set
    End Property


    ''' <summary>
    ''' The port only changes the visible summary in TCP mode; in serial mode it is stored and shown
    ''' later when the mode switches.
    ''' </summary>
    Public Property TcpIpPort_() As UInt16
        Get
            Return TcpIpPort
        End Get
        Set(ByVal value As UInt16)

            If TreeView1.Nodes.Count > 0 Then
                TcpIpPort = value
                If ModbusMode Then
                    TreeView1.Nodes(0).Text = "Mod.TcpIp'" & TcpIpNo & "," & TcpIpPort & "," & PollTime & "," & TimeOutTime
                End If
            End If

        End Set
    End Property


#End Region

#Region "  ** property StationAdress **"

    ''' <summary>
    ''' Station field 0 is the station address. The station is found by the text before the first
    ''' apostrophe of each child node, and the first node whose name matches wins.
    ''' </summary>
    Public Overloads Property StationAdress_(ByVal StationName As String) As UInt16
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    ' For a node such as "Pump'5,3,Enb.,16,16,10,a,b,c", Readstrings becomes
                    ' "Pump" and "5,3,Enb.,16,16,10,a,b,c". RStrings then holds the nine fields,
                    ' so this getter returns 5.
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Val parses leading digits and yields a Double, which is converted to
                        ' UInt16 on return.
                        Return Val(RStrings(0))
                    End If
                Next
            End If

            ' When the tree is empty or no station has this name, the result is 0.
            Return 0

        End Get
        Set(ByVal value As UInt16)

            ' Station settings can only be edited while the Connect control is enabled; otherwise
            ' the call returns without any change.
            If Connect.Enabled = False Then
                Exit Property
            End If

            ' Addresses above 255 are rejected outright and not clamped, so the stored address
            ' stays as it was.
            If value > 255 Then Exit Property                                                'max=255 *******

            ' This first pass enforces unique addresses. If any other station already uses the
            ' value, the whole set is abandoned.
            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                      'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) <> StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Only stations with a different name are compared, so re-assigning a
                        ' station its own current address passes this check.
                        If value = RStrings(0) Then
                            Exit Property
                        End If
                    End If
                Next
            End If

            ' This second pass finds the named station and rewrites its address field.
            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                              'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Only field 0 changes; the other fields are copied back unchanged.
                        RStrings(0) = value
                        ' The string is rebuilt from exactly fields 0 to 8, so any fields beyond
                        ' the ninth in the old text are dropped.
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                      'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        ' Exit Property stops after the first station with this name, so any
                        ' duplicate names later in the tree are left untouched.
                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property


#End Region

#Region "  ** property max repeated queries **"

    ''' <summary>
    ''' Station field 1 holds the repeat count, read the same way as the address. The getter returns
    ''' 0 when the station is not found.
    ''' </summary>
    Public Property FailRepeatedQueries_(ByVal StationName As String) As UInt16
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' For "Pump'5,3,Enb.,16,16,10,a,b,c" this returns 3.
                        Return Val(RStrings(1))
                    End If
                Next
            End If

            Return 0

        End Get
        Set(ByVal value As UInt16)

            If Connect.Enabled = False Then       'running ?
                Exit Property
            End If

            ' Unlike the address setter, this one clamps rather than rejects: setting 25 stores
            ' 10.
            If value > 10 Then value = 10         'max=10 *******

            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Field 1 is replaced with the clamped value, and the node and grid rows
                        ' are then rewritten as in StationAdress_.
                        RStrings(1) = value
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                   'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property


#End Region

#Region "  ** property FunctionCode6EnbDis **"

    ''' <summary>
    ''' Station field 2 holds the text "Enb." or "Dis." and is exposed here as a Boolean.
    ''' </summary>
    Public Property FunctionCode6EnbDis_(ByVal StationName As String) As Boolean
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Only the exact text "Enb." reads as True; any other content, including
                        ' "Dis.", reads as False, as does a missing station.
                        If RStrings(2) = "Enb." Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Next
            End If

            Return False

        End Get
        Set(ByVal value As Boolean)

            ' This setter has the same Connect guard as the other station setters. Unlike them it
            ' has no range check, because a Boolean maps to exactly one of two texts.
            If Connect.Enabled = False Then       'running ?
                Exit Property
            End If

            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                              'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' The field is written back as "Enb." or "Dis.", the two texts the getter
                        ' distinguishes.
                        If value = True Then
                            RStrings(2) = "Enb."
                        Else
                            RStrings(2) = "Dis."
                        End If
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                      'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property


#End Region

#Region "  *** Coil Block Size property ***"

    ''' <summary>
    ''' Station field 3 holds the coil block size. For the example node the getter returns 16.
    ''' </summary>
    Public Property CoilBlockSize_(ByVal StationName As String) As UInt16
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' A missing station or a non-numeric field gives 0 here, because Val
                        ' returns 0 for such text.
                        Return Val(RStrings(3))
                    End If
                Next
            End If

            Return 0

        End Get
        Set(ByVal value As UInt16)

            If Connect.Enabled = False Then       'running ?
                Exit Property
            End If

            ' Values outside 8 to 2000 are ignored and not clamped. Setting 4 leaves the field as
            ' it was, while setting 32 turns the example into "Pump'5,3,Enb.,32,16,10,a,b,c".
            If value < 8 Or value > 2000 Then                                                                              'limit *******
                Exit Property
            End If

            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                              'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' Only field 3 changes; the grid rows are updated before the node, as in
                        ' the other setters.
                        RStrings(3) = value
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                       'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property


#End Region

#Region "  *** DiscInp Block Size property ***"

    ''' <summary>
    ''' Station field 4 holds the discrete-input block size. It follows the same read, validate and
    ''' rewrite pattern as CoilBlockSize_.
    ''' </summary>
    Public Property DiscInpBlockSize_(ByVal StationName As String) As UInt16
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        Return Val(RStrings(4))
                    End If
                Next
            End If

            Return 0

        End Get
        Set(ByVal value As UInt16)

            If Connect.Enabled = False Then       'running ?
                Exit Property
            End If

            ' The accepted range is the same as for coils, 8 to 2000; anything outside it leaves
            ' the station unchanged.
            If value < 8 Or value > 2000 Then                                                                              'limit *******
                Exit Property
            End If

            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                              'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        RStrings(4) = value
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                       'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property


#End Region

#Region "  *** Holding Block Size property ***"

    ''' <summary>
    ''' Station field 5 holds the holding block size. For the example node the getter returns 10, or
    ''' 0 when the station is missing.
    ''' </summary>
    Public Property HoldingBlockSize_(ByVal StationName As String) As UInt16
        Get

            If TreeView1.Nodes.Count > 0 Then

                Dim Readstrings() As String
                Dim RStrings() As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        Return Val(RStrings(5))
                    End If
                Next
            End If

            Return 0

        End Get
        Set(ByVal value As UInt16)

            If Connect.Enabled = False Then       'running ?
                Exit Property
            End If

            ' Holding block sizes have a narrower range, 1 to 125, and out-of-range values are
            ' ignored.
            If value < 1 Or value > 125 Then                                                                              'limit *******
                Exit Property
            End If

            If TreeView1.Nodes.Count > 0 Then
                Dim Readstrings() As String
                Dim RStrings() As String
                Dim FinalString As String

                For I As Int32 = 0 To TreeView1.Nodes(0).Nodes.Count - 1                              'TreeView *******
                    Readstrings = Split(TreeView1.Nodes(0).Nodes(I).Text, "'")
                    If Readstrings(0) = StationName Then
                        RStrings = Split(Readstrings(1), ",")
                        ' After field 5 is replaced, the rebuilt nine-field string goes to the
                        ' matching DataGridView2 rows and then to the tree node.
                        RStrings(5) = value
                        FinalString = Readstrings(0) & "'" & RStrings(0) & "," & RStrings(1) & "," & RStrings(2) & "," & RStrings(3) & "," & RStrings(4) & "," & RStrings(5) & "," & RStrings(6) & "," & RStrings(7) & "," & RStrings(8)

                        For J As Int32 = 0 To DataGridView2.RowCount - 1                                       'DataGridView2 *******
                            If TreeView1.Nodes(0).Nodes(I).Text = DataGridView2.Rows(J).Cells(0).Value Then
                                DataGridView2.Rows(J).Cells(0).Value = FinalString
                            End If
                        Next

                        TreeView1.Nodes(0).Nodes(I).Text = FinalString
                        Exit Property
                    End If
                Next
            End If

        End Set
    End Property

#End Region


End Class
