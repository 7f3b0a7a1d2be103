' Stands in for the Modbus devices the control polls: a slave answering functions 1, 2, 3, 4, 5, 6
' and 16 for the stations it is started with, over RTU (one end of a socat pty pair) and/or Modbus
' TCP on 127.0.0.1. Example: mono ModbusSlave.exe --rtu /tmp/ttyB --tcp 1502 --stations 1,2
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module ModbusSlave
    ' One set of tables for every station. Input registers and discrete inputs come from the address.
    Dim Coils(65535) As Boolean
    Dim Holding(65535) As Integer
    Dim Stations As New List(Of Integer)

    Sub Main(args() As String)
        Dim Rtu As String = Nothing, Tcp As TcpListener = Nothing
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--rtu" : Rtu = args(i + 1)
                Case "--tcp" : Tcp = New TcpListener(IPAddress.Loopback, CInt(args(i + 1)))
                Case "--stations" : For Each s In args(i + 1).Split(","c) : Stations.Add(CInt(s)) : Next
            End Select
        Next
        If Tcp IsNot Nothing Then
            Tcp.Start()
            Dim t As New Thread(Sub() Accept(Tcp))
            t.Start()
        End If
        Dim Port As FileStream = Nothing
        ' Unbuffered: Mono's FileStream keeps reads and writes in one buffer, and a Flush would
        ' send the request just read back ahead of the reply.
        If Rtu IsNot Nothing Then Port = New FileStream(Rtu, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        ' Callers wait for this line before they send.
        Console.WriteLine("ready")
        If Port IsNot Nothing Then RtuLoop(Port)
    End Sub

    ' q holds unit, function, data (no CRC, no MBAP header). Gives the reply the same way, or
    ' Nothing for a station not served, so that the request times out.
    Function Answer(q() As Byte) As Byte()
        If Not Stations.Contains(q(0)) Then Return Nothing
        Dim a As Integer = q(2) * 256 + q(3), n As Integer = q(4) * 256 + q(5)
        Dim r As New List(Of Byte) From {q(0), q(1)}
        SyncLock Coils
            Select Case q(1)
                Case 1, 2
                    r.Add((n + 7) \ 8)
                    For i = 0 To (n + 7) \ 8 - 1
                        Dim b As Integer = 0
                        For j = 0 To 7
                            Dim k = a + i * 8 + j
                            If i * 8 + j < n AndAlso If(q(1) = 1, Coils(k), k Mod 3 = 0) Then b = b Or (1 << j)
                        Next
                        r.Add(b)
                    Next
                Case 3, 4
                    r.Add(n * 2)
                    For i = a To a + n - 1
                        Dim v = If(q(1) = 3, Holding(i), (i * 1000 + 123) Mod 65536)
                        r.Add(v >> 8) : r.Add(v And 255)
                    Next
                Case 5, 6, 16
                    If q(1) = 5 Then Coils(a) = q(4) = &HFF
                    If q(1) = 6 Then Holding(a) = n
                    If q(1) = 16 Then
                        For i = 0 To n - 1
                            Holding(a + i) = q(7 + i * 2) * 256 + q(8 + i * 2)
                        Next
                    End If
                    ' Writes echo address and value (5, 6) or address and count (16).
                    r.AddRange({q(2), q(3), q(4), q(5)})
                Case Else
                    Return Nothing
            End Select
        End SyncLock
        Return r.ToArray
    End Function

    ' Modbus CRC-16 of b(0) to b(n - 1); it goes on the wire low byte first.
    Function Crc(b() As Byte, n As Integer) As Integer
        Dim c As Integer = &HFFFF
        For i = 0 To n - 1
            c = c Xor b(i)
            For j = 1 To 8
                If (c And 1) = 1 Then c = (c >> 1) Xor &HA001 Else c = c >> 1
            Next
        Next
        Return c
    End Function

    ' A frame ends at the known request length: 8 bytes, or 9 + byte count for function 16.
    ' A frame with a wrong CRC is dropped.
    Sub RtuLoop(s As FileStream)
        Dim b(511) As Byte, n As Integer = 0
        Do
            n += s.Read(b, n, b.Length - n)
            Do While n >= 7
                Dim L As Integer = If(b(1) = 16, 9 + b(6), 8)
                If n < L Then Exit Do
                If Crc(b, L - 2) = b(L - 2) + b(L - 1) * 256 Then
                    Dim r = Answer(b)
                    If r IsNot Nothing Then
                        Dim c = Crc(r, r.Length)
                        Dim m = r.Concat({CByte(c And 255), CByte(c >> 8)}).ToArray
                        s.Write(m, 0, m.Length)
                        s.Flush()
                    End If
                End If
                Array.Copy(b, L, b, 0, n - L)
                n -= L
            Loop
        Loop
    End Sub

    Sub Accept(l As TcpListener)
        Do
            Dim c = l.AcceptTcpClient()
            Dim t As New Thread(Sub() TcpLoop(c))
            t.Start()
        Loop
    End Sub

    ' MBAP framing: the reply echoes transaction id and protocol id, carries its own length, and
    ' goes out in one write, since the control takes one read as the whole reply.
    Sub TcpLoop(c As TcpClient)
        Dim s = c.GetStream(), h(5) As Byte
        Try
            Do While Fill(s, h)
                Dim q(h(4) * 256 + h(5) - 1) As Byte
                If Not Fill(s, q) Then Exit Do
                Dim r = Answer(q)
                If r IsNot Nothing Then
                    Dim m = h.Take(4).Concat({CByte(r.Length >> 8), CByte(r.Length And 255)}).Concat(r).ToArray
                    s.Write(m, 0, m.Length)
                End If
            Loop
        Catch
        End Try
        c.Close()
    End Sub

    Function Fill(s As Stream, b() As Byte) As Boolean
        Dim n = 0
        Do While n < b.Length
            Dim k = s.Read(b, n, b.Length - n)
            If k = 0 Then Return False
            n += k
        Loop
        Return True
    End Function
End Module
