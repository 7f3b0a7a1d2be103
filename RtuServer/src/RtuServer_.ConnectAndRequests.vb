Imports System.IO.Ports

Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    Dim AutoStart As Boolean
    ' Tur counts the passes over the tag table; a group with "Cycle N" is read when Tur Mod N = 0.
    Dim Tur As Integer
    ' True while a block of a group switched on is there to be read.
    Dim BlokVar As Boolean

    Private Sub Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Connect.Click
        MpiConnect()
    End Sub

    ''' <summary>
    ''' Builds one request per block of tags and starts the poll: the serial port and the Poke and
    ''' TimeOut timers for RTU, the PokeTcp timer for TCP. A port that does not open leaves the
    ''' control offline and reports through GenericErr_.
    ''' </summary>
    Private Sub MpiConnect()
        If Connect.Enabled = False Or TreeView1.Nodes.Count = 0 Then Exit Sub
        ' A row still being typed is committed and checked before its group goes back.
        TreeView1_BeforeSelect(TreeView1, Nothing)
        If SelectNode = 2 Then GroupGotur(TreeView1.SelectedNode.Text)
        NetPropertDoldur()
        GrupListesiYap()
        SorguYap()
        SenkronYap()
        ReDim YazVar(DataGridView2.RowCount * 2 + 1)
        ReDim YazRowNo(DataGridView2.RowCount * 2 + 1)
        For i = 0 To YazRowNo.Length - 1
            YazRowNo(i) = -1
        Next
        ReDim ReadValueBlok(DataGridView2.RowCount)
        ConFaultArrName = New ArrayList
        For Each Node As TreeNode In TreeView1.Nodes(0).Nodes
            ConFaultArrName.Add(Node.Text)
        Next
        ReDim ConFaultArr(ConFaultArrName.Count)
        ConFault = False
        YazSıra = 0 : FailRepeat = 0 : BytCnt_ = 0 : BytCntOnc_ = 0 : Tur = 0
        RowNo_ = -1
        SonrakiBlok()
        Try
            If ModbusMode Then
                ' No read is pending, so the first tick sends the first request.
                QueryWait = 0
                TcpNext = True : Tcpilk = False : HbError = False : BadCountTcp = 0 : HataSayac = 0
                PokeTcp.Interval = PollTime
                PokeTcp.Start()
            Else
                SerialPort1.PortName = PcPort
                SerialPort1.BaudRate = PcBaudrate
                SerialPort1.Parity = [Enum].Parse(GetType(Parity), PcParity)
                SerialPort1.StopBits = PcStopBit
                SerialPort1.Handshake = [Enum].Parse(GetType(Handshake), Replace(PcFlowCon, "ReqToSend ", "RequestToSend"))
                ' The requests are strings of Chr() bytes, as TcpRead sends them.
                SerialPort1.Encoding = System.Text.Encoding.Default
                SerialPort1.Open()
                QueryWait = 1
                PollSyc_ = PollTime
                Poke.Start()
                TimeOut.Start()
            End If
        Catch ex As Exception
            TreeView1.Nodes(0).BackColor = Color.Salmon
            RaiseEvent GenericErr_(Me, ex.Message)
            Exit Sub
        End Try
        Connect.Enabled = False
        DisConnect.Enabled = True
        ' A group's view is open for editing only offline.
        Kilit(True)
        RaiseEvent Connected_(Me, True)
    End Sub

    ''' <summary>
    ''' GroupName and GroupEnable hold every group of the first network. A group switched off keeps
    ''' its state while its name stays.
    ''' </summary>
    Private Sub GrupListesiYap()
        Dim Ad As New ArrayList, Kapali As New ArrayList
        For Each Station As TreeNode In TreeView1.Nodes(0).Nodes
            For Each Grup As TreeNode In Station.Nodes
                Dim x As Integer = Array.IndexOf(GroupName, Split(Grup.Text, "'")(0))
                Ad.Add(Split(Grup.Text, "'")(0))
                Kapali.Add(x > -1 AndAlso GroupEnable(x))
            Next
        Next
        GroupName = Ad.ToArray(GetType(String))
        GroupEnable = Kapali.ToArray(GetType(Boolean))
    End Sub

    ''' <summary>
    ''' Address class of a row, as HataKontrol checks it: 1 coil, 2 discrete input, 3 input register,
    ''' 4 holding register, 0 for a row that can't be read. Adr gets the protocol address and Boy the
    ''' bits or registers the value takes.
    ''' </summary>
    Private Function Sinif(ByVal Row As Integer, ByRef Adr As Integer, ByRef Boy As Integer) As Integer
        Dim Adres As String = DataGridView2.Rows(Row).Cells(3).Value
        Dim Tip As String = DataGridView2.Rows(Row).Cells(5).Value
        Dim Sayi As Long = Val(Adres)
        Dim S As Integer
        If Sayi < 1 Then Return 0
        If Adres.StartsWith("0") Or Sayi < 10000 Then
            If Sayi > 65535 Then Return 0
            S = 1
            Adr = Sayi - 1
        Else
            S = InStr("134", Mid(Adres, 1, 1)) + 1
            If S < 2 Or Adres.Length < 5 Or Adres.Length > 6 Then Return 0
            ' 10001 and 100001 are the first addresses of class 2, and so on.
            Adr = Sayi - Val(Mid(Adres, 1, 1)) * 10 ^ (Adres.Length - 1) - 1
            If Adr < 0 Or Adr > IIf(Adres.Length = 5, 9998, 65534) Then Return 0
        End If
        Boy = 1
        If S < 3 Then
            If Tip <> "Boolean" Then Return 0
        ElseIf Array.IndexOf(New String() {"Usigned int32", "Signed int32", "Long Bcd", "Floatpoint", "Time Of Day"}, Tip) > -1 Then
            Boy = 2
        ElseIf Array.IndexOf(New String() {"Usigned int16", "Signed int16", "Bcd", "Date"}, Tip) = -1 Then
            Return 0
        End If
        Return S
    End Function

    ''' <summary>
    ''' True when the row belongs to the block of the given row: same station, group and class, and
    ''' no request of its own.
    ''' </summary>
    Private Function AyniBlok(ByVal Row As Integer, ByVal Ilk As Integer, ByVal S As Integer, ByRef Adr As Integer, ByRef Boy As Integer) As Boolean
        If Row >= DataGridView2.RowCount Then Return False
        If DataGridView2.Rows(Row).Cells(0).Value <> DataGridView2.Rows(Ilk).Cells(0).Value Then Return False
        If DataGridView2.Rows(Row).Cells(1).Value <> DataGridView2.Rows(Ilk).Cells(1).Value Then Return False
        Return Sinif(Row, Adr, Boy) = S
    End Function

    ''' <summary>
    ''' Consecutive rows of one station, group and class share one request while their span fits
    ''' the station's block size for that class. The block's first row holds the request in column
    ''' 8 and the count of data bytes of its reply in column 9.
    ''' </summary>
    Private Sub SorguYap()
        Dim EnBuyuk As Integer = 20
        Dim Row As Integer = 0
        ReDim Byt_(EnBuyuk)
        Do While Row < DataGridView2.RowCount
            Dim Adr, Boy, Adr2, Boy2 As Integer
            Dim S As Integer = Sinif(Row, Adr, Boy)
            Dim Ilk As Integer = Row
            DataGridView2.Rows(Row).Cells(8).Value = ""
            DataGridView2.Rows(Row).Cells(9).Value = ""
            Row += 1
            If S > 0 Then
                Dim St() As String = Split(Split(DataGridView2.Rows(Ilk).Cells(0).Value, "'")(1), ",")
                Dim Blok As Integer = Val(St(Choose(S, 3, 4, 6, 5)))
                Dim Bas As Integer = Adr, Son As Integer = Adr + Boy - 1
                Do While AyniBlok(Row, Ilk, S, Adr2, Boy2)
                    If Math.Max(Son, Adr2 + Boy2 - 1) - Math.Min(Bas, Adr2) + 1 > Blok Then Exit Do
                    Bas = Math.Min(Bas, Adr2)
                    Son = Math.Max(Son, Adr2 + Boy2 - 1)
                    DataGridView2.Rows(Row).Cells(8).Value = ""
                    DataGridView2.Rows(Row).Cells(9).Value = ""
                    Row += 1
                Loop
                Dim Veri As Integer = IIf(S < 3, (Son - Bas + 8) \ 8, (Son - Bas + 1) * 2)
                DataGridView2.Rows(Ilk).Cells(8).Value = IstekYap(Chr(Val(St(0))) & Chr(Choose(S, 1, 2, 4, 3)) & Iki(Bas) & Iki(Son - Bas + 1))
                DataGridView2.Rows(Ilk).Cells(9).Value = Veri
                EnBuyuk = Math.Max(EnBuyuk, Veri + 5)
            End If
        Loop
        ReDim Preserve Byt_(EnBuyuk)
    End Sub

    Private Function Iki(ByVal Sayi As Long) As String
        Return Chr((Sayi >> 8) And 255) & Chr(Sayi And 255)
    End Function

    ''' <summary>
    ''' RTU requests end with the CRC, low byte first. TCP requests go without it: TcpRead puts its
    ''' header before them.
    ''' </summary>
    Private Function IstekYap(ByVal Istek As String) As String
        If ModbusMode Then Return Istek
        For i = 1 To Istek.Length
            Byt_(i - 1) = Asc(Mid(Istek, i, 1))
        Next
        Dim Crc() As Byte = BitConverter.GetBytes(CRC_16(Istek.Length))
        Return Istek & Chr(Crc(0)) & Chr(Crc(1))
    End Function

    ''' <summary>
    ''' The Modbus CRC-16 of Byt_(0) to Byt_(n - 1).
    ''' </summary>
    Private Function CRC_16(ByVal n As Integer) As UInt16
        Dim Crc As Integer = &HFFFF
        For i = 0 To n - 1
            Crc = Crc Xor Byt_(i)
            For b = 1 To 8
                If (Crc And 1) = 1 Then Crc = (Crc >> 1) Xor &HA001 Else Crc = Crc >> 1
            Next
        Next
        Return Crc
    End Function

    ''' <summary>
    ''' Moves RowNo_ to the next block that is due. Reaching the end of the table starts a new pass.
    ''' With every group switched off there is none: BlokVar is False, and RowNo_ stays on a row,
    ''' where the reply to a write looks for its station.
    ''' </summary>
    Private Sub SonrakiBlok()
        Dim Row As Integer = RowNo_
        RowNo_ = Math.Max(RowNo_, 0)
        BlokVar = Enumerable.Range(0, DataGridView2.RowCount).Any(AddressOf Acik)
        If Not BlokVar Then Exit Sub
        For n As Integer = 1 To DataGridView2.RowCount * 10001
            Row += 1
            If Row >= DataGridView2.RowCount Then
                Row = 0
                Tur += 1
            End If
            If Acik(Row) AndAlso Tur Mod Math.Max(1, Val(Mid(DataGridView2.Rows(Row).Cells(2).Value, 7))) = 0 Then
                RowNo_ = Row
                Exit Sub
            End If
        Next
    End Sub

    ' True when the row starts a block and its group is switched on.
    Private Function Acik(ByVal Row As Integer) As Boolean
        Dim x As Integer = Array.IndexOf(GroupName, DataGridView2.Rows(Row).Cells(1).Value)
        Return DataGridView2.Rows(Row).Cells(8).Value <> "" AndAlso Not (x > -1 AndAlso GroupEnable(x))
    End Function

    ''' <summary>
    ''' True when a request is due: the write of slot YazSıra, or a block to read. Modbus writes
    ''' only coils and holding registers: a write to another tag is given up first, with no request,
    ''' and the queue goes on with the next slot. While no group is on, the groups are looked at
    ''' again each time.
    ''' </summary>
    Private Function IstekVar() As Boolean
        Dim Adr, Boy As Integer
        Do While YazVar(YazSıra)
            Dim S As Integer = Sinif(YazRowNo(YazSıra), Adr, Boy)
            If S = 1 Or S = 4 Then Exit Do
            YazmaBirak()
        Loop
        If Not BlokVar Then SonrakiBlok()
        Return YazVar(YazSıra) Or BlokVar
    End Function

    ''' <summary>
    ''' Decodes the reply in Byt_ (data from Byt_(3)) for every tag of the block at RowNo_, then
    ''' moves on to the next block. A tag whose new write value waits in the queue is not reported.
    ''' </summary>
    Private Sub ReadValue()
        On Error Resume Next
        Dim Adr, Boy As Integer
        Dim S As Integer = Sinif(RowNo_, Adr, Boy)
        Dim Istek As String = DataGridView2.Rows(RowNo_).Cells(8).Value
        Dim Bas As Integer = Asc(Mid(Istek, 3, 1)) * 256 + Asc(Mid(Istek, 4, 1))
        Dim Row As Integer = RowNo_
        Do
            If Not ReadValueBlok(Row) Or Array.IndexOf(YazRowNo, Row) = -1 Then
                ReadValueBlok(Row) = False
                Dim Deger As String = Coz(Row, S, Adr - Bas, Boy)
                DataGridView2.Rows(Row).Cells(6).Value = Deger
                If Not SenkronBlok Then
                    If Senkron(Row) > -1 Then DataGridView1.Rows(Senkron(Row)).Cells(3).Value = Deger
                End If
                RaiseEvent ReadValue_(Me, CUInt(Row), Deger)
            End If
            Row += 1
        Loop While AyniBlok(Row, RowNo_, S, Adr, Boy) AndAlso DataGridView2.Rows(Row).Cells(8).Value = ""
        SonrakiBlok()
    End Sub

    ''' <summary>
    ''' The value of one tag as the text integer_kontrol gives for its type. Two-register values
    ''' take the high word first when the station says FH, the low word first for FL.
    ''' </summary>
    Private Function Coz(ByVal Row As Integer, ByVal S As Integer, ByVal Ofs As Integer, ByVal Boy As Integer) As String
        If S < 3 Then Return CStr(((Byt_(3 + Ofs \ 8) >> (Ofs Mod 8)) And 1) = 1)
        Dim w0 As UInt32 = Byt_(3 + Ofs * 2) * 256 + Byt_(4 + Ofs * 2)
        Dim d As UInt32 = w0
        If Boy = 2 Then
            Dim w1 As UInt32 = Byt_(5 + Ofs * 2) * 256 + Byt_(6 + Ofs * 2)
            If DataGridView2.Rows(Row).Cells(0).Value.ToString.Contains(",FL") Then d = (w1 << 16) Or w0 Else d = (w0 << 16) Or w1
        End If
        Select Case DataGridView2.Rows(Row).Cells(5).Value
            Case "Signed int16"
                Return CStr(BitConverter.ToInt16(BitConverter.GetBytes(d), 0))
            Case "Signed int32"
                Return CStr(BitConverter.ToInt32(BitConverter.GetBytes(d), 0))
            Case "Bcd", "Long Bcd"
                Return CStr(Val(Hex(d)))
            Case "Date"
                Return DateSerial(1990, 1, 1).AddDays(d).ToShortDateString
            Case "Floatpoint"
                Return CStr(BitConverter.ToSingle(BitConverter.GetBytes(d), 0))
            Case "Time Of Day"
                Return TimeOfDay(d)
        End Select
        Return CStr(d)
    End Function

    ''' <summary>
    ''' Sends the write of slot YazSıra: a coil with function 5, a one-register value with function
    ''' 6 where the station enables it, anything else with function 16.
    ''' </summary>
    Private Sub YazValue()
        On Error Resume Next
        Dim Adr, Boy As Integer
        Dim Row As Integer = YazRowNo(YazSıra)
        Dim S As Integer = Sinif(Row, Adr, Boy)
        Dim Deger As String = DataGridView2.Rows(Row).Cells(7).Value
        Dim St() As String = Split(Split(DataGridView2.Rows(Row).Cells(0).Value, "'")(1), ",")
        Dim Istek As String = Chr(Val(St(0)))
        If S < 3 Then
            Istek = Istek & Chr(5) & Iki(Adr) & IIf(Deger = CStr(True), Chr(255), Chr(0)) & Chr(0)
        Else
            Dim d As UInt32 = Kodla(DataGridView2.Rows(Row).Cells(5).Value, Deger)
            If Boy = 1 And St(2) = "Enb." Then
                Istek = Istek & Chr(6) & Iki(Adr) & Iki(d)
            ElseIf Boy = 1 Then
                Istek = Istek & Chr(16) & Iki(Adr) & Iki(1) & Chr(2) & Iki(d)
            ElseIf St(7) = "FL" Then
                Istek = Istek & Chr(16) & Iki(Adr) & Iki(2) & Chr(4) & Iki(d And &HFFFF) & Iki(d >> 16)
            Else
                Istek = Istek & Chr(16) & Iki(Adr) & Iki(2) & Chr(4) & Iki(d >> 16) & Iki(d And &HFFFF)
            End If
        End If
        If ModbusMode Then
            SendTcpString = Istek
        Else
            SerialPort1.DiscardInBuffer()
            SerialPort1.Write(IstekYap(Istek))
        End If
    End Sub

    ''' <summary>
    ''' The register value of a write value that integer_kontrol has normalised.
    ''' </summary>
    Private Function Kodla(ByVal Tip As String, ByVal Deger As String) As UInt32
        Select Case Tip
            Case "Signed int16"
                Return CInt(Deger) And &HFFFF
            Case "Signed int32"
                Return BitConverter.ToUInt32(BitConverter.GetBytes(CInt(Deger)), 0)
            Case "Bcd", "Long Bcd"
                Return Convert.ToUInt32(Deger, 16)
            Case "Date"
                Return DateDiff(DateInterval.Day, DateSerial(1990, 1, 1), CDate(Deger))
            Case "Floatpoint"
                Return BitConverter.ToUInt32(BitConverter.GetBytes(CSng(Deger)), 0)
            Case "Time Of Day"
                Return CDate(Deger).TimeOfDay.TotalMilliseconds
        End Select
        Return CUInt(Deger)
    End Function

    ''' <summary>
    ''' A read that failed, TimedOut when no reply came at all: the same request again, or the next
    ''' block once the station's retries are used up.
    ''' </summary>
    Private Sub Hata(ByVal TimedOut As Boolean)
        On Error Resume Next
        If Tekrar(DataGridView2.Rows(RowNo_).Cells(0).Value) Then Exit Sub
        SonrakiBlok()
    End Sub

    ''' <summary>
    ''' A write that failed: sent again until the station's retries are used up, then given up with
    ''' SetErr_ and the next slot taken.
    ''' </summary>
    Private Sub SendHata(ByVal TimedOut As Boolean)
        On Error Resume Next
        If Tekrar(DataGridView2.Rows(YazRowNo(YazSıra)).Cells(0).Value) Then Exit Sub
        YazmaBirak()
    End Sub

    ''' <summary>
    ''' Gives up the write of slot YazSıra with SetErr_ and takes the next slot.
    ''' </summary>
    Private Sub YazmaBirak()
        On Error Resume Next
        Dim Row As Integer = YazRowNo(YazSıra)
        ReadValueBlok(Row) = False
        YazVar(YazSıra) = False
        YazRowNo(YazSıra) = -1
        If YazVar(YazSıra + 1) Then YazSıra += 1 Else YazSıra = 0
        RaiseEvent SetErr_(Me, CUInt(Row))
    End Sub

    ''' <summary>
    ''' A failed request to the station of this text: counted as bad (PokeTcp_Tick counts its own),
    ''' and True while the station's retries last, so that the same request goes out again. After
    ''' that the station is marked in ConFaultArr and its node.
    ''' </summary>
    Private Function Tekrar(ByVal Station As String) As Boolean
        On Error Resume Next
        If Not ModbusMode Then
            BadCount.Text = Val(BadCount.Text) + 1
            SerialPort1.DiscardInBuffer()
        End If
        BytCnt_ = 0 : BytCntOnc_ = 0 : QueryWait = 1
        If FailRepeat < FailRepeatedQueries_(Split(Station, "'")(0)) Then
            FailRepeat += 1
            Return True
        End If
        FailRepeat = 0
        ConFault = True
        ConFaultArr(ConFaultArrName.IndexOf(Station)) = True
        For Each Node As TreeNode In TreeView1.Nodes(0).Nodes
            If Node.Text = Station Then Node.BackColor = Color.Salmon
        Next
        Return False
    End Function

    ''' <summary>
    ''' RTU only: a request with no reply at all after TimeOutTime. PollSyc_ counts the milliseconds
    ''' since the request went out; DataReceived is not needed to see that bytes arrived.
    ''' </summary>
    Private Sub TimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeOut.Tick
        On Error Resume Next
        If ModbusMode Or QueryWait = 1 Or PollSyc_ < TimeOutTime Then Exit Sub
        If BytCnt_ > 0 Or SerialPort1.BytesToRead > 0 Then Exit Sub
        If QueryWait = 0 Then
            RaiseEvent TimeOut_(Me, Split(DataGridView2.Rows(RowNo_).Cells(0).Value, "'")(0))
            Hata(True)
        Else
            SendHata(True)
        End If
    End Sub

    Private Sub ConOff()
        On Error Resume Next
        Poke.Stop()
        TimeOut.Stop()
        PokeTcp.Stop()
        ReStart.Stop()
        SerialPort1.Close()
        stream.Close()
        client.Close()
        Tcpilk = False
        Connect.Enabled = True
        DisConnect.Enabled = False
        ' The group's view shown is open for editing again, as MpiConnect locked it.
        If SelectNode = 2 Then Kilit(False)
        RaiseEvent Connected_(Me, False)
    End Sub

    Private Sub ClearCounter()
        GoodCountTcp = 0
        GoodCount.Text = 0
        BadCount.Text = 0
    End Sub

    ''' <summary>
    ''' On, a loaded project connects once a second after it is opened, or after the switch while
    ''' one is loaded and offline.
    ''' </summary>
    Public Property AutoStart_() As Boolean
        Get
            Return AutoStart
        End Get
        Set(ByVal value As Boolean)
            AutoStart = value
            If value And TreeView1.Nodes.Count > 0 And Connect.Enabled Then ReStart.Start()
        End Set
    End Property

    Private Sub ReStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReStart.Tick
        ReStart.Stop()
        If AutoStart Then MpiConnect()
    End Sub

End Class
