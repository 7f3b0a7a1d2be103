Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' Starts the device stand-in once for the tests that poll it: a socat pty pair, and ModbusSlave
''' serving stations 1 and 2 on one end of it and over TCP on 127.0.0.1.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "rtutest" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly Port As String = Path.Combine(Dir, "ttyA")
    Public Const TcpPort As Integer = 15020
    Private Socat, Slave As Process

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & Port & " pty,raw,echo=0,link=" & Path.Combine(Dir, "ttyB"))
        For i = 1 To 50
            If File.Exists(Path.Combine(Dir, "ttyB")) Then Exit For
            Thread.Sleep(100)
        Next
        Dim Info As New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ModbusSlave.exe") & " --rtu " & Path.Combine(Dir, "ttyB") & " --tcp " & TcpPort & " --stations 1,2")
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Slave = Process.Start(Info)
        Slave.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Slave.Kill()
        Socat.Kill()
    End Sub

    ''' <summary>
    ''' Writes an .rtu project: one network, station 1 (and more given), one group per tag list.
    ''' Each tag is "station|group|cycle|address|name|type".
    ''' </summary>
    Public Shared Function Project(ByVal Network As String, ByVal Stations() As String, ByVal Tags() As String) As String
        Dim Lines As New List(Of String)
        Lines.Add("D¶1¶1¶1¶1¶1¶1¶1¶")
        Lines.Add("A¶" & Network)
        For Each St In Stations
            Lines.Add("B¶" & St)
            Dim Groups As New List(Of String)
            For Each Tag In Tags
                Dim f() As String = Tag.Split("|"c)
                If St.StartsWith(f(0) & "'") And Not Groups.Contains(f(1)) Then Groups.Add(f(1)) : Lines.Add("C¶" & f(1) & "'" & f(2))
            Next
        Next
        For Each Tag In Tags
            Dim f() As String = Tag.Split("|"c)
            Dim St As String = Array.Find(Stations, Function(x) x.StartsWith(f(0) & "'"))
            Lines.Add("Tag¶" & St & "¶" & f(1) & "¶" & f(2) & "¶" & f(3) & "¶" & f(4) & "¶" & f(5) & "¶0¶")
        Next
        Directory.CreateDirectory(Dir)
        Dim FileName As String = Path.Combine(Dir, Guid.NewGuid().ToString() & ".rtu")
        File.WriteAllLines(FileName, Lines.ToArray())
        Return FileName
    End Function

    ''' <summary>
    ''' The stand-in's holding register a, asked over Modbus TCP as a second master would ask it.
    ''' </summary>
    Public Shared Function Holding(ByVal a As Integer) As Integer
        Using t As New Net.Sockets.TcpClient("127.0.0.1", TcpPort)
            Dim s = t.GetStream(), r(10) As Byte, n As Integer
            s.Write({0, 1, 0, 0, 0, 6, 1, 3, CByte(a >> 8), CByte(a And 255), 0, 1}, 0, 12)
            Do While n < r.Length
                n += s.Read(r, n, r.Length - n)
            Loop
            Return r(9) * 256 + r(10)
        End Using
    End Function

    ''' <summary>
    ''' The stand-in's holding register a set to v (function 6), as a second master would set it.
    ''' </summary>
    Public Shared Sub SetHolding(ByVal a As Integer, ByVal v As Integer)
        Using t As New Net.Sockets.TcpClient("127.0.0.1", TcpPort)
            Dim s = t.GetStream(), r(11) As Byte
            s.Write({0, 1, 0, 0, 0, 6, 1, 6, CByte(a >> 8), CByte(a And 255), CByte(v >> 8), CByte(v And 255)}, 0, 12)
            s.Read(r, 0, r.Length)
        End Using
    End Sub

    ''' <summary>
    ''' The control's tag table, a line a row, its columns joined by "|".
    ''' </summary>
    Public Shared Function Tablo(ByVal c As RtuServer.RtuServer_) As String
        Dim s As String = ""
        For Each r As DataGridViewRow In c.DataGridView2.Rows
            For k = 0 To 7
                s &= r.Cells(k).Value & "|"
            Next
            s &= vbLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Runs the message loop, so that the control's timers tick, until the condition holds or the
    ''' time is up.
    ''' </summary>
    Public Shared Function Until(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 10) As Boolean
        Dim Sw As Stopwatch = Stopwatch.StartNew()
        Do Until Condition()
            If Sw.Elapsed.TotalSeconds > Seconds Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function
End Class

<CollectionDefinition("StandIn")>
Public Class StandInCollection
    Implements ICollectionFixture(Of StandIn)
End Class
