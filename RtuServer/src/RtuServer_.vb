' Polls field devices over Modbus, either over TCP through PokeTcp_Tick and TcpRead or over a
' serial port through Poke_Tick. Each read request is the string in column 8 of the DataGridView2
' row at RowNo_. NetPropertDoldur reads the connection settings from the first tree node's text
' and chooses the mode. Queued writes, marked in YazVar and served in order from YazSıra, go out
' through YazValue in place of a read request. Each tick uses QueryWait to decide whether to
' handle a reply or send the next request. Failures raise ReadErr_ or TimeOut_ and call Hata or
' SendHata, and on TCP repeated failures can move the connection to a paired spare address.
Imports System
Imports System.Net.Sockets
Imports System.Text
Imports System.Collections
Imports System.Runtime
Imports System.IO
Imports System.IO.Ports
Imports System.Threading

Imports System.Linq
Imports System.Data.OleDb
Imports System.Data.Odbc


Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Row of DataGridView2 being polled: cell 0 names the device, cell 8 holds the request, and
    ''' cell 9 plus 5 gives the serial read reply length.
    ''' </summary>
    Dim RowNo_ As Integer
    ''' <summary>
    ''' For each DataGridView2 row, the index of its cell 4 value among the DataGridView1 column 1
    ''' values, or -1; SenkronBlok is True while SenkronYap rebuilds it.
    ''' </summary>
    Dim Senkron() As Int32
    Dim SenkronBlok As Boolean
    ''' <summary>
    ''' Write queue: YazVar(i) flags a pending write in slot i and YazRowNo(i) holds its row, reset
    ''' to -1 once the write is answered.
    ''' </summary>
    Dim YazVar() As Boolean
    Dim YazRowNo() As Int32
    Dim YazSıra As Integer


    Dim PcPort As String
    Dim PcBaudrate As UInteger
    Dim PcParity As String
    Dim PcStopBit As UShort
    Dim PcFlowCon As String
    Dim PollTime As UShort
    Dim TcpIpNo As String
    Dim TcpIpPort As UShort
    Dim ModbusMode As Boolean

    Dim TimeOutTime As UShort
    ''' <summary>
    ''' Serial poll clock, raised by 10 on each Poke tick and compared with PollTime and
    ''' TimeOutTime.
    ''' </summary>
    Dim PollSyc_ As UShort
    ''' <summary>
    ''' Reply buffer without the TCP header; BytCnt_ counts the bytes in it and BytCntOnc_ keeps
    ''' last tick's count so a stalled reply can be spotted.
    ''' </summary>
    Dim Byt_() As Byte
    Dim BytCnt_ As Byte
    Dim BytCntOnc_ As Byte
    Dim FailRepeat As Byte
    Dim TimeOutSyc As Boolean
    Dim TimeOutCnt As Int32
    Dim QueryCnt As Integer
    Dim QueryWait As Byte
    Public ConFaultArr() As Boolean
    Public ConFaultArrName As ArrayList
    Public ServerIpArray() As String
    Public ServerIp2Array() As String
    ''' <summary>
    ''' True while TCP uses the spare address, the ServerIp2Array entry at the same index as the
    ''' primary entry in ServerIpArray.
    ''' </summary>
    Dim RedanduntIpSira As Boolean

    Dim TcpRcv2 As TcpRcv
    Friend SendTcpString As String
    ''' <summary>
    ''' Set when TcpRead ends, so a PokeTcp tick never starts a second exchange over a running one.
    ''' </summary>
    Friend TcpNext As Boolean
    ''' <summary>
    ''' True while the TCP connection is open; cleared after repeated failures so the next TcpRead
    ''' reconnects.
    ''' </summary>
    Friend Tcpilk As Boolean
    Friend BadCountTcp As Long
    Friend GoodCountTcp As Long
    ''' <summary>
    ''' Consecutive TCP failures, capped at 10 and cleared by a connect or a good reply.
    ''' </summary>
    Friend HataSayac As Byte
    Private stream As System.Net.Sockets.NetworkStream
    Private client As Net.Sockets.TcpClient


    Private TransactionIdentifier As Byte
    Private HbError As Boolean
    Public ConFault As Boolean

    Public Event ReadErr_ As ReadErr_EventHandler
    Public Event TimeOut_ As TimeOut_EventHandler

    Friend WithEvents PokeTcp As System.Windows.Forms.Timer

    Private Sub TcpRead()
        Dim ServerId As String = TcpIpNo & ":" & CStr(TcpIpPort)
        Try
            If Not Tcpilk Then
                Dim Serverip As String = TcpIpNo
                Dim ServerPort As String = CStr(TcpIpPort)
                ' Entries have the form address:port, and the spare entry is split at the colon to
                ' get the address and port.
                If RedanduntIpSira Then
                    Dim Kapa As Integer = Array.IndexOf(ServerIpArray, ServerId)
                    If Kapa > -1 Then
                        ServerId = ServerIp2Array(Kapa)
                        Dim ServerIp_Split() As String = Split(ServerId, ":")
                        If ServerIp_Split.Length > 1 Then
                            Serverip = ServerIp_Split(0)
                            ServerPort = ServerIp_Split(1)
                        End If
                    End If
                End If
                ' A client left by a failed connect is closed before the next one is made.
                If Not client Is Nothing Then client.Close()
                client = New TcpClient
                Dim result As IAsyncResult = client.BeginConnect(Serverip, CInt(ServerPort), Nothing, Nothing)
                ' The connect waits at most TimeOutTime ms; a timeout or a refused connect goes to
                ' the failure path.
                Dim success As Boolean = result.AsyncWaitHandle.WaitOne(TimeOutTime, True)
                If Not success Then GoTo HataVar
                If Not client.Connected Then GoTo HataVar
                client.ReceiveTimeout = TimeOutTime
                client.SendTimeout = TimeOutTime
                stream = client.GetStream()
                stream.ReadTimeout = TimeOutTime
                stream.WriteTimeout = TimeOutTime
                Tcpilk = True
                HataSayac = 0
            End If

            Dim RequestLength As UInt16 = SendTcpString.Length
            Dim RequestLengthBytes() As Byte = BitConverter.GetBytes(RequestLength)
            ' The identifier runs 1 to 255 and then 0, so consecutive requests differ and a stale
            ' reply fails the check below.
            If TransactionIdentifier < 255 Then
                TransactionIdentifier += 1
            Else
                TransactionIdentifier = 0
            End If



            ' Prepends a Modbus TCP header: the identifier byte, a zero byte, a zero protocol
            ' identifier and the length high byte first. On little-endian hardware, index 1 of
            ' BitConverter's bytes is the high byte, so a 6-character request gives 0 then 6.
            SendTcpString = Chr(TransactionIdentifier) & Chr(0) & Chr(0) & Chr(0) & Chr(RequestLengthBytes(1)) & Chr(RequestLengthBytes(0)) & SendTcpString
            Dim Str() As Byte = System.Text.Encoding.Default.GetBytes(SendTcpString)


            'işleme başla -------------------------- Gedleme
            stream.Write(Str, 0, Str.Length)

            ' The reply buffer has the socket's receive buffer size; a reply that fills it is
            ' treated as a failure below.
            Dim Byt2Arr(client.ReceiveBufferSize - 1) As Byte
            Dim SayRead As Integer = 0
            Dim MSS As Integer = TimeOutTime / 100
            If MSS > 50 Then MSS = 50
            ' Each Read adds to the buffer after the bytes already read, so a reply split across
            ' segments is whole. The sleep is TimeOutTime/100, at most 50 ms: 3000 ms gives 30 ms.
            Do
                SayRead += stream.Read(Byt2Arr, SayRead, Byt2Arr.Length - SayRead)

                Threading.Thread.Sleep(MSS)
            Loop Until Not stream.DataAvailable OrElse SayRead = Byt2Arr.Length

            TimeOutSyc = False


            ' If Connect is enabled by now, the reply is dropped and the socket is closed without
            ' counting a failure.
            If Connect.Enabled Then
                Try
                    stream.Close()
                Catch ex As Exception
                End Try

                Try
                    client.Close()
                Catch ex As Exception
                End Try
                Exit Sub
            End If

            ' A reply that would overflow Byt_ once the 6 header bytes are removed goes to the
            ' failure path.
            If SayRead - 6 >= Byt_.Length OrElse SayRead >= Byt2Arr.Length Then GoTo HataVar
            For i = 6 To SayRead
                Byt_(i - 6) = Byt2Arr(i)
            Next


            ' Nine bytes cover the header, unit identifier, function code and one data byte. A
            ' wrong identifier or a function code above &H10, which includes any with the &H80
            ' exception bit, counts as a failure.
            If SayRead >= 9 Then
                If Byt2Arr(0) <> TransactionIdentifier Or Byt2Arr(7) > &H10 Then
                    BadCountTcp = 1
                    GoTo HataVar
                End If

                GoodCountTcp += 1
                HataSayac = 0
                ' A good reply clears the Salmon failure mark on this device's node, on the control's
                ' own thread, since this runs on a pool thread.
                Invoke(New MethodInvoker(Sub()
                                             For k = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                                                 If TreeView1.Nodes(0).Nodes(k).Text = DataGridView2.Rows(RowNo_).Cells(0).Value Then
                                                     If TreeView1.Nodes(0).Nodes(k).BackColor = Color.Salmon Then TreeView1.Nodes(0).Nodes(k).BackColor = Color.White
                                                 End If
                                             Next
                                         End Sub))
                Exit Sub
            Else
                BadCountTcp = 1
            End If
        Catch ex As Exception
        End Try

' Failure path, reached by a bad reply, a failed connect or any exception in the exchange.
HataVar:
        ' Zeroes the byte-count position of a read reply in Byt_.
        Byt_(2) = 0
        If HataSayac < 10 Then HataSayac += 1
        ' On the fourth failure in a row the socket is dropped. The address list flips only if
        ' ServerId is found in the list now in use.
        If HataSayac > 3 Then
            Try
                stream.Close()
            Catch ex As Exception

            End Try

            Try
                client.Close()
            Catch ex As Exception

            End Try
            Tcpilk = False

            If RedanduntIpSira Then
                If ServerIp2Array.Length > 0 Then
                    Dim Kapa As Integer = Array.IndexOf(ServerIp2Array, ServerId)
                    If Kapa > -1 Then RedanduntIpSira = False
                End If
            Else
                If ServerIpArray.Length > 0 Then
                    Dim Kapa As Integer = Array.IndexOf(ServerIpArray, ServerId)
                    If Kapa > -1 Then RedanduntIpSira = True
                End If
            End If
        End If
        ' Tells the next PokeTcp tick to report the failure instead of handling a reply.
        HbError = True

    End Sub

    Private Sub TcpAlBitti(ByVal Result As IAsyncResult)
        TcpNext = True
    End Sub

    Private Sub PokeTcp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PokeTcp.Tick
        On Error Resume Next
        '**********Gonderme ilk sıra kontrol ediliyor-------------------**********************
        If Not TcpNext Then Exit Sub
        ' TimeOut_ gets the device name, which is the part of cell 0 before the first apostrophe;
        ' a read failure then calls Hata and a write failure calls SendHata.
        If HbError Then
            Dim SplitBuf() As String = Split(DataGridView2.Rows(RowNo_).Cells(0).Value, "'")
            If QueryWait < 2 Then
                RaiseEvent TimeOut_(Me, SplitBuf(0))
                Hata(True)
            Else
                SendHata(True)
            End If
            BadCountTcp = 1
        End If

        ' BadCount.Text rises once per failure and wraps to 0 at 2000000000; GoodCount shows
        ' GoodCountTcp until it reaches 200000, then ClearCounter runs.
        If BadCountTcp = 1 Then
            ConFault = True
            ' The device's fault flag sits at the index of its name in ConFaultArrName.
            ConFaultArr(ConFaultArrName.IndexOf(DataGridView2.Rows(RowNo_).Cells(0).Value)) = True
            If Val(BadCount.Text) < 2000000000 Then
                BadCount.Text = CStr(Val(BadCount.Text) + 1)
            Else
                BadCount.Text = 0
            End If
            BadCountTcp = 0
        Else
            If GoodCountTcp < 200000 Then
                GoodCount.Text = GoodCountTcp
            Else
                ClearCounter()
            End If
        End If


        '*************************okuma sonra
        TcpNext = False
        ' QueryCnt adds the interval in ms, so 600000 is ten minutes of ticks; a TimeOutCnt of -1
        ' turns the limit off.
        If Not TimeOutCnt = -1 Then
            QueryCnt += PokeTcp.Interval
            If QueryCnt > 600000 Then
                ConOff()
                Exit Sub
            End If
        End If

        If HbError Then
            HbError = False
        Else
            ' QueryWait holds what was last sent: 1 for a read, whose reply ReadValue takes, and 2
            ' for a write, whose queue slot is freed.
            If QueryWait = 1 Then ReadValue()
            If QueryWait = 2 Then
                YazVar(YazSıra) = False
                YazRowNo(YazSıra) = -1
                ' Slots are served in order while the next one is flagged. For example, after slot
                ' 1 is done with slot 2 unflagged, YazSıra returns to 0.
                If YazVar(YazSıra + 1) Then
                    YazSıra += 1
                Else
                    YazSıra = 0
                End If
                If YazSıra >= YazVar.Length Then YazSıra = 0

            End If
        End If


        ' With nothing to send, the next tick looks again and has no reply to take.
        If Not IstekVar() Then QueryWait = 0 : TcpNext = True : Exit Sub
        If Not YazVar(YazSıra) Then
            SendTcpString = DataGridView2.Rows(RowNo_).Cells(8).Value
            QueryWait = 1
        Else
            YazValue()
            QueryWait = 2
        End If
        ' TcpRead runs on a pool thread through the delegate's BeginInvoke, and TcpAlBitti sets
        ' TcpNext when it ends.
        TcpRcv2 = New TcpRcv(AddressOf TcpRead)
        TcpRcv2.BeginInvoke(New AsyncCallback(AddressOf TcpAlBitti), Nothing)
        ' After a write with PollTime_ of 5000 or more, the next tick comes in 1000 ms so queued
        ' writes are not held a full poll; otherwise the tick follows PollTime_.
        If QueryWait = 2 And PollTime_ >= 5000 Then PokeTcp.Interval = 1000 Else PokeTcp.Interval = PollTime_

    End Sub


    Private Sub NetPropertDoldur()
        ' With On Error Resume Next, a missing or non-numeric field leaves that setting at its
        ' previous value.
        On Error Resume Next
        ' Node text is the mode, an apostrophe, then comma-separated fields. For Mod.TcpIp these
        ' are address, port, poll time and timeout; otherwise port, baud rate, parity, stop bits,
        ' flow control, poll time and timeout.
        Dim SplitBuf() As String = Split(TreeView1.Nodes(0).Text, "'")
        Dim SplitBuf_() As String = Split(SplitBuf(1), ",")
        If SplitBuf(0) = "Mod.TcpIp" Then
            ModbusMode = True
            TcpIpNo = SplitBuf_(0)
            TcpIpPort = SplitBuf_(1)
            PollTime = SplitBuf_(2)
            TimeOutTime = SplitBuf_(3)

        Else
            ModbusMode = False
            PcPort = SplitBuf_(0)
            PcBaudrate = SplitBuf_(1)
            PcParity = SplitBuf_(2)
            PcStopBit = SplitBuf_(3)
            PcFlowCon = SplitBuf_(4)
            PollTime = SplitBuf_(5)
            TimeOutTime = SplitBuf_(6)
        End If
        ' The TimeOut timer follows the configured timeout in ms.
        TimeOut.Interval = TimeOutTime
        TreeView1.Nodes(0).BackColor = Color.White
    End Sub

    Private Sub SenkronYap()
        ' ReDim gives an upper bound of RowCount, so there is one slot more than rows.
        ReDim Senkron(DataGridView2.RowCount)
        SenkronBlok = True
        Dim Sera As Integer = 1
        ' When the grid shows the new-row placeholder, Sera 2 leaves it out: 3 data rows plus the
        ' placeholder give RowCount 4 and a loop from 0 to 2.
        If DataGridView1.AllowUserToAddRows Then Sera = 2
        Dim Comlist As New ArrayList
        For i = 0 To DataGridView1.RowCount - Sera
            Comlist.Add(DataGridView1.Rows(i).Cells(1).Value)
        Next
        For i = 0 To DataGridView2.RowCount - 1
            Senkron(i) = Comlist.IndexOf(DataGridView2.Rows(i).Cells(4).Value)
        Next
        SenkronBlok = False
    End Sub

    Private Sub DisConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisConnect.Click
        ConOff()
    End Sub

    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' Any serial data clears TimeOutSyc.
        TimeOutSyc = False
    End Sub

    Private Sub Poke_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Poke.Tick
        On Error Resume Next
        ' PollSyc_ grows by 10 each tick. The cap keeps it from overflowing while no poll is due, and
        ' lets it still pass the poll time and the timeout.
        If PollSyc_ > Math.Max(PollTime, TimeOutTime) Then PollSyc_ = Math.Max(PollTime, TimeOutTime)
        '************timeout kontrolü****************
        If Not TimeOutCnt = -1 Then
            ' The limit counts ticks here, not milliseconds.
            QueryCnt += 1
            If QueryCnt > 60000 Then
                ConOff()
                Exit Sub
            End If
        End If


        PollSyc_ = PollSyc_ + 10
        ' QueryWait here: 0 waits for a read reply, 2 waits for a write reply, and any other value
        ' lets the next request go out.
        If Not PollSyc_ < PollTime Then
            Dim str As String
            Dim ikibytcrc As UInt16
            Dim bayt(1) As Byte
' A good reply jumps back to Sorgu so the next request can go out in the same tick.
Sorgu:
            If QueryWait = 0 Then
                ' Mono's ReadExisting waits for data when none has come, so it is read only when some has.
                If SerialPort1.BytesToRead > 0 Then str = SerialPort1.ReadExisting Else str = ""
                For i = 1 To str.Length
                    ' Bytes past the end of Byt_ or past 255, the most a Byte counter holds, are
                    ' dropped.
                    If BytCnt_ >= Byt_.Length OrElse BytCnt_ = Byte.MaxValue Then Exit For
                    Byt_(BytCnt_) = Asc(Mid(str, i, 1))
                    BytCnt_ += 1
                Next
                ' No new bytes since the last tick, with more than 4 held, means the reply stalled
                ' or is shorter than expected, so it is reported as a read error.
                If BytCntOnc_ = BytCnt_ And BytCnt_ > 4 Then
                    RaiseEvent ReadErr_(Me, RowNo_)
                    Hata(False)
                End If
                BytCntOnc_ = BytCnt_
                ' The expected reply length is the data count plus 5 bytes for address, function,
                ' byte count and CRC: a cell 9 of 4 needs 9 bytes.
                If DataGridView2.Rows(RowNo_).Cells(9).Value + 5 <= BytCnt_ Then
                    ' CRC_16 over the bytes before the last two must equal the trailing pair, low
                    ' byte first.
                    ikibytcrc = CRC_16(BytCnt_ - 2)
                    bayt = BitConverter.GetBytes(ikibytcrc)
                    If bayt(0) = Byt_(BytCnt_ - 2) And bayt(1) = Byt_(BytCnt_ - 1) Then
                        For i = 0 To TreeView1.Nodes(0).Nodes.Count - 1
                            If TreeView1.Nodes(0).Nodes(i).Text = DataGridView2.Rows(RowNo_).Cells(0).Value Then
                                If TreeView1.Nodes(0).Nodes(i).BackColor = Color.Salmon Then TreeView1.Nodes(0).Nodes(i).BackColor = Color.White
                            End If
                        Next

                        ' The reply's address and function bytes must match the first two
                        ' characters of the request.
                        If Not DataGridView2.Rows(RowNo_).Cells(8).Value.ToString.StartsWith(Chr(Byt_(0)) & Chr(Byt_(1))) Then
                            RaiseEvent ReadErr_(Me, RowNo_)
                            Hata(False)
                            Exit Sub
                        End If

                        ReadValue()
                        FailRepeat = 0
                        If GoodCount.Text < 200000 Then
                            GoodCount.Text = Val(GoodCount.Text) + 1
                        Else
                            ClearCounter()
                        End If
                        BytCnt_ = 0
                        BytCntOnc_ = 0
                        QueryWait = 1

                        ' If PollSyc_ has not passed PollTime, the next request is sent at once;
                        ' otherwise the poll clock restarts.
                        If Not PollTime < PollSyc_ Then GoTo Sorgu
                        PollSyc_ = 0

                    Else
                        RaiseEvent ReadErr_(Me, RowNo_)
                        Hata(False)

                    End If
                End If
            Else
                If QueryWait = 2 Then
                    If SerialPort1.BytesToRead > 0 Then str = SerialPort1.ReadExisting Else str = ""
                    For i = 1 To str.Length
                        If BytCnt_ >= Byt_.Length OrElse BytCnt_ = Byte.MaxValue Then Exit For
                        Byt_(BytCnt_) = Asc(Mid(str, i, 1))
                        BytCnt_ += 1
                    Next

                    If BytCntOnc_ = BytCnt_ And BytCnt_ > 4 Then
                        SendHata(False)
                    End If
                    BytCntOnc_ = BytCnt_
                    ' A write reply is taken as complete at 8 bytes and then checked by CRC.
                    If BytCnt_ >= 8 Then
                        ikibytcrc = CRC_16(BytCnt_ - 2)
                        bayt = BitConverter.GetBytes(ikibytcrc)
                        If bayt(0) = Byt_(BytCnt_ - 2) And bayt(1) = Byt_(BytCnt_ - 1) Then
                            If GoodCount.Text < 200000 Then
                                GoodCount.Text = Val(GoodCount.Text) + 1
                            Else
                                ClearCounter()
                            End If
                            YazVar(YazSıra) = False
                            YazRowNo(YazSıra) = -1
                            If YazVar(YazSıra + 1) Then
                                YazSıra += 1
                            Else
                                YazSıra = 0
                            End If
                            If YazSıra >= YazVar.Length Then YazSıra = 0
                            QueryWait = 1
                            BytCnt_ = 0
                            BytCntOnc_ = 0

                            ' As with reads, the next request goes out at once when PollSyc_ has
                            ' not passed PollTime.
                            If PollTime >= PollSyc_ Then
                                PollSyc_ = 0
                                GoTo Sorgu
                            Else
                                Exit Sub
                            End If
                        Else
                            SendHata(False)
                        End If
                    End If


                Else
                    ' With nothing to send, the next tick looks again.
                    If Not IstekVar() Then Exit Sub
                    ' A pending write in the current slot goes first; otherwise the row's read
                    ' request is written as a string.
                    If Not YazVar(YazSıra) Then
                        SerialPort1.Write(DataGridView2.Rows(RowNo_).Cells(8).Value)
                        QueryWait = 0
                        PollSyc_ = 0
                    Else
                        YazValue()
                        QueryWait = 2
                        BytCnt_ = 0
                        BytCntOnc_ = 0
                        PollSyc_ = 0
                    End If
                End If
            End If
        End If
    End Sub
End Class
