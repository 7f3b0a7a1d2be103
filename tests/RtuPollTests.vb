Imports Xunit

''' <summary>
''' The control polls the stand-in over a pty as a host drives it: LoadSettings_, Connect_, events.
''' Input register a holds a * 1000 + 123, discrete input a is on when a Mod 3 = 0.
''' </summary>
<Collection("StandIn")>
Public Class RtuPollTests
    Public Const Station1 As String = "Station 1'1,1,Enb.,120,120,120,120,FH,0"
    Public Const Station2 As String = "Station 2'2,1,Dis.,120,120,120,120,FL,0"

    ''' <summary>
    ''' The handler is added before the load so no read is missed; Setup runs after the load and
    ''' before Connect_.
    ''' </summary>
    Public Shared Function Connected(ByVal Network As String, ByVal Tags() As String, ByVal Values As Dictionary(Of UInteger, String), Optional ByVal Stations() As String = Nothing, Optional ByVal Setup As Action(Of RtuServer.RtuServer_) = Nothing) As RtuServer.RtuServer_
        Dim c As New RtuServer.RtuServer_
        c.CreateControl()
        ' Values is keyed by tag index in table order, so the last read of each tag wins.
        AddHandler c.ReadValue_, Sub(s, id, v) Values(id) = v
        c.LoadSettings_ = StandIn.Project(Network, If(Stations, {Station1, Station2}), Tags)
        If Setup IsNot Nothing Then Setup(c)
        c.Connect_ = True
        Return c
    End Function

    Private Function Rtu(Optional ByVal Tags() As String = Nothing, Optional ByVal Values As Dictionary(Of UInteger, String) = Nothing, Optional ByVal Stations() As String = Nothing) As RtuServer.RtuServer_
        ' Without Values a new dictionary is given, so reads are still stored even when the caller
        ' keeps none.
        Return Connected("Mod.Rtu'" & StandIn.Port & ",9600,None,1,None,20,300", Tags, If(Values, New Dictionary(Of UInteger, String)), Stations)
    End Function

    ''' <summary>
    ''' Hi becomes the high word: Words(123, 1123) is 123 * 65536 + 1123 = 8062051; BitConverter
    ''' writes and reads back in the machine's own byte order.
    ''' </summary>
    Private Shared Function Words(ByVal Hi As UInteger, ByVal Lo As UInteger) As Byte()
        Return BitConverter.GetBytes(Hi * 65536UI + Lo)
    End Function

    ' Each class, and each type as the stand-in's registers give it (FH on station 1, FL on 2).
    Public Shared ReadOnly ReadTags() As String = {"Station 1|G1|Cycle 1|1|C1|Boolean", "Station 1|G1|Cycle 1|10004|D4|Boolean",
        "Station 1|G1|Cycle 1|10005|D5|Boolean", "Station 1|G1|Cycle 1|40100|H1|Usigned int16",
        "Station 1|G2|Cycle 1|30002|U16|Usigned int16", "Station 1|G2|Cycle 1|30040|S16|Signed int16",
        "Station 1|G2|Cycle 1|30002|Bcd|Bcd", "Station 1|G2|Cycle 1|30001|Date|Date",
        "Station 1|G2|Cycle 1|30003|U32|Usigned int32", "Station 1|G2|Cycle 1|30040|S32|Signed int32",
        "Station 1|G2|Cycle 1|30001|Flt|Floatpoint",
        "Station 1|G2|Cycle 1|30001|Tod|Time Of Day", "Station 2|G3|Cycle 1|300005|L32|Usigned int32"}
    ''' <summary>
    ''' Worked entries: 30002 is register 1, 1123, which as Bcd reads 463 (0x463); 30040 holds
    ''' 39123, signed 39123 - 65536; 10004 is on since 3 Mod 3 = 0; Station 2's 300005 joins 4123
    ''' and 5123 with 5123 as the high word.
    ''' </summary>
    Public Shared ReadOnly ReadExpected() As String = {"False", "True", "False", "0", "1123", CStr(39123 - 65536), "463",
        DateSerial(1990, 1, 1).AddDays(123).ToShortDateString, CStr(2123UI * 65536UI + 3123UI),
        CStr(BitConverter.ToInt32(Words(39123, 40123), 0)), CStr(BitConverter.ToSingle(Words(123, 1123), 0)),
        "2" & Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator & "14" &
        Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator & "22.51", CStr(5123UI * 65536UI + 4123UI)}

    <Fact>
    Public Sub ReadsEachClassAndType()
        Dim v As New Dictionary(Of UInteger, String)
        Using c = Rtu(ReadTags, v)
            Assert.True(StandIn.Until(Function() v.Count = ReadTags.Length))
            ' The values are compared in tag order, so each one must match its own tag, not only
            ' the set as a whole.
            Assert.Equal(ReadExpected, Enumerable.Range(0, ReadTags.Length).Select(Function(i) v(i)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub WritesAreReadBack()
        Dim v As New Dictionary(Of UInteger, String)
        ' Function 5, 6 (station 1 enables it), 16 for one register (station 2 does not) and for two.
        Using c = Rtu({"Station 1|G1|Cycle 1|50|C|Boolean", "Station 1|G1|Cycle 1|40201|H6|Signed int16",
                       "Station 2|G2|Cycle 1|40202|H16|Bcd", "Station 2|G2|Cycle 1|40203|F|Floatpoint",
                       "Station 2|G2|Cycle 1|40205|L|Long Bcd"}, v)
            Assert.True(StandIn.Until(Function() v.Count = 5))
            ' Each value is written, then has to be read back exactly as sent, the float through
            ' CStr of 1.5.
            Dim Sent() As String = {"True", "-1234", "4321", CStr(1.5!), "12345678"}
            For i = 0 To 4
                c.Value_(i) = Sent(i)
            Next
            Assert.True(StandIn.Until(Function() Enumerable.Range(0, 5).All(Function(i) v(i) = Sent(i))))
        End Using
    End Sub

    <Fact>
    Public Sub StationNotServedTimesOut()
        Dim TimedOut As String = Nothing
        Using c = Rtu({"Station 7|G1|Cycle 1|40001|H|Usigned int16"}, Nothing, {"Station 7'7,1,Enb.,120,120,120,120,FH,0"})
            AddHandler c.TimeOut_, Sub(s, n) TimedOut = n
            Assert.True(StandIn.Until(Function() c.PlcErrorList_()(0) = "Station 7"))
            Assert.Equal("Station 7", TimedOut)
            ' At least two failed polls are counted before the station is reported.
            Assert.True(Val(c.BadCount.Text) >= 2)
        End Using
    End Sub

    <Fact>
    Public Sub GroupWithCycle3IsReadAThirdAsOften()
        Dim Count(2) As Integer
        Using c = Rtu({"Station 1|Fast|Cycle 1|30001|A|Usigned int16", "Station 1|Slow|Cycle 3|30001|B|Usigned int16", "Station 1|Off|Cycle 1|30001|C|Usigned int16"})
            ' Off is switched off before the counting handler is added, so any read of it at all
            ' fails the test.
            c.GroupEnable_("Off") = False
            AddHandler c.ReadValue_, Sub(s, id, x) Count(id) += 1
            Assert.True(StandIn.Until(Function() Count(0) >= 30))
            ' 30 fast reads give 9 to 11 slow ones: a third, allowing one either way for where
            ' counting began.
            Assert.InRange(Count(1), 9, 11)
            Assert.Equal(0, Count(2))
        End Using
    End Sub

    <Fact>
    Public Sub WriteToAnInputRegisterIsGivenUp()
        Dim SetErr As New List(Of UInteger)
        Using c = Rtu({"Station 1|G1|Cycle 1|30701|I|Usigned int16", "Station 1|G1|Cycle 1|40702|H|Usigned int16"})
            AddHandler c.SetErr_, Sub(s, id) SetErr.Add(id)
            c.Value_(0) = "5"
            c.Value_(1) = "6"
            ' The write to 40702 (holding 701) goes after the one to 30701, so once 6 is in, the
            ' input-register write has been tried.
            Assert.True(StandIn.Until(Function() StandIn.Holding(701) = 6))
            Assert.Equal({0UI}, SetErr)
            ' The given-up write must not fall through to holding register 700.
            Assert.Equal(0, StandIn.Holding(700))
        End Using
    End Sub

    <Fact>
    Public Sub EveryGroupSwitchedOffReadsNothingAndStillWrites()
        Dim v As New Dictionary(Of UInteger, String), Reads As Integer
        Using c = Rtu({"Station 1|G1|Cycle 1|30002|I|Usigned int16", "Station 1|G2|Cycle 1|40711|H|Usigned int16"}, v)
            Assert.True(StandIn.Until(Function() v.Count = 2))
            c.GroupEnable_("G1") = False
            c.GroupEnable_("G2") = False
            ' The condition never holds, so this only waits out one second for reads already under
            ' way to end.
            StandIn.Until(Function() False, 1)
            AddHandler c.ReadValue_, Sub(s, id, x) Reads += 1
            c.Value_(1) = "99"
            Assert.True(StandIn.Until(Function() StandIn.Holding(710) = 99))
            StandIn.Until(Function() False, 1)
            Assert.Equal(0, Reads)
            c.GroupEnable_("G2") = True
            Assert.True(StandIn.Until(Function() Reads > 2))
            ' The 99 written while every group was off is read back once G2 is on again.
            Assert.Equal("99", v(1))
        End Using
    End Sub

    ' A write cell left in edit in one group's view when another group is shown: its own tag is
    ' written, no tag of the other group.
    <Fact>
    Public Sub ViewChangedWhileAWriteCellIsEditedWritesNoOtherTag()
        Dim v As New Dictionary(Of UInteger, String)
        Using c = Rtu({"Station 1|G1|Cycle 1|40901|A|Usigned int16", "Station 1|G2|Cycle 1|40902|B|Usigned int16"}, v), f As New Form
            f.Controls.Add(c)
            f.Show()
            Dim G = c.TreeView1.Nodes(0).Nodes(0).Nodes
            c.TreeView1.SelectedNode = G(1)
            Kullanici.Yaz(c.DataGridView1, 0, 4, "77")
            ' Read back, so the write is over.
            Assert.True(StandIn.Until(Function() v.ContainsKey(1) AndAlso v(1) = "77"))
            ' B's register is set to 5, so any write of B made by the view change would show as a
            ' change.
            StandIn.SetHolding(901, 5)
            c.TreeView1.SelectedNode = G(0)
            Kullanici.Yaz(c.DataGridView1, 0, 4, "33", False)
            c.DataGridView1.EndEdit()
            c.TreeView1.SelectedNode = G(1)
            Assert.True(StandIn.Until(Function() StandIn.Holding(900) = 33, 3))
            ' This waits up to a second for a change that must not come; the assert after it
            ' catches one that does.
            StandIn.Until(Function() StandIn.Holding(901) <> 5, 1)
            Assert.Equal(5, StandIn.Holding(901))
        End Using
    End Sub

    ' A poll time above 10 s: a write still goes out at once.
    <Fact>
    Public Sub LongPollTimeStillSends()
        ' The poll time field is 20000, far above 10 s, yet the write must land within three
        ' seconds.
        Using c = Connected("Mod.Rtu'" & StandIn.Port & ",9600,None,1,None,20000,300", {"Station 1|G1|Cycle 1|40801|H|Usigned int16"}, New Dictionary(Of UInteger, String))
            c.Value_(0) = "8"
            Assert.True(StandIn.Until(Function() StandIn.Holding(800) = 8, 3))
        End Using
    End Sub

    <Fact>
    Public Sub AutoStartConnectsALoadedProject()
        Using c As New RtuServer.RtuServer_
            c.CreateControl()
            c.AutoStart_ = True
            c.LoadSettings_ = StandIn.Project("Mod.Rtu'" & StandIn.Port & ",9600,None,1,None,20,300", {Station1}, {"Station 1|G1|Cycle 1|40001|H|Usigned int16"})
            Assert.False(c.Connect_)
            ' The connect happens after the load returns, and within five seconds.
            Assert.True(StandIn.Until(Function() c.Connect_, 5))
        End Using
    End Sub

    <Fact>
    Public Sub PortThatDoesNotOpenLeavesTheControlOffline()
        Dim Message As String = Nothing
        Using c As New RtuServer.RtuServer_
            c.CreateControl()
            AddHandler c.GenericErr_, Sub(s, m) Message = m
            c.LoadSettings_ = StandIn.Project("Mod.Rtu'/tmp/no-such-port,9600,None,1,None,20,300", {Station1}, {"Station 1|G1|Cycle 1|40001|H|Usigned int16"})
            c.Connect_ = True
            ' A port that won't open leaves Connect_ False, raises GenericErr_ with a message and
            ' lists the station as failed.
            Assert.False(c.Connect_)
            Assert.NotNull(Message)
            Assert.Equal("Station 1", c.PlcErrorList_()(0))
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectRaisesConnectedFalse()
        Dim Status As Boolean = True
        Using c = Rtu({"Station 1|G1|Cycle 1|40001|H|Usigned int16"})
            AddHandler c.Connected_, Sub(s, x) Status = x
            ' The built-in disconnect button raises Connected_ with False and leaves Connect_
            ' False.
            c.DisConnect.PerformClick()
            Assert.False(Status)
            Assert.False(c.Connect_)
        End Using
    End Sub
End Class
