Imports Xunit

''' <summary>
''' A Modbus TCP network: PokeTcp hands each request to TcpRead, which talks to the stand-in on
''' 127.0.0.1.
''' </summary>
<Collection("StandIn")>
Public Class TcpPollTests
    Const Dead As String = "127.0.0.1:15999"
    Const Live As String = "127.0.0.1:15020"

    Private Function Tcp(ByVal Server As String, ByVal Values As Dictionary(Of UInteger, String), Optional ByVal Setup As Action(Of RtuServer.RtuServer_) = Nothing) As RtuServer.RtuServer_
        Return RtuPollTests.Connected("Mod.TcpIp'" & Server.Replace(":", ",") & ",20,200", {"Station 1|G1|Cycle 1|30002|U16|Usigned int16", "Station 1|G1|Cycle 1|40301|H|Usigned int32"},
                                      Values, {RtuPollTests.Station1}, Setup)
    End Function

    <Fact>
    Public Sub ReadsAndWritesOverTcp()
        Dim v As New Dictionary(Of UInteger, String)
        Using c = Tcp(Live, v)
            Assert.True(StandIn.Until(Function() v.Count = 2))
            Assert.Equal("1123", v(0))
            ' 70000 exceeds 16 bits, so the write must span both registers of the 32-bit tag.
            c.Value_(1) = "70000"
            Assert.True(StandIn.Until(Function() v(1) = "70000"))
        End Using
    End Sub

    <Fact>
    Public Sub NoServerTimesOutAndMarksTheStation()
        Dim TimedOut As String = Nothing
        Using c = Tcp(Dead, New Dictionary(Of UInteger, String))
            AddHandler c.TimeOut_, Sub(s, n) TimedOut = n
            Assert.True(StandIn.Until(Function() c.PlcErrorList_()(0) = "Station 1"))
            Assert.Equal("Station 1", TimedOut)
            Assert.True(Val(c.BadCount.Text) >= 2)
        End Using
    End Sub

    ' The station's mark is cleared on the control's own thread, checked here as a debugger has it.
    <Fact>
    Public Sub MovesToTheBackupServerAfterFailures()
        Dim v As New Dictionary(Of UInteger, String)
        ' Cross-thread access to the control now throws instead of passing silently.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Using c = Tcp(Dead, v, Sub(x)
                                       x.ServerIpArray = {Dead}
                                       x.ServerIp2Array = {Live}
                                   End Sub), f As New Form
                ' Showing the hosting form gives the control a window handle, so the check above
                ' can catch cross-thread calls.
                f.Controls.Add(c)
                f.Show()
                Assert.True(StandIn.Until(Function() v.Count = 2))
                Assert.Equal("1123", v(0))
                ' Four failures move to the backup, whose first reply clears the mark and is good.
                Assert.Equal("4", c.BadCount.Text)
            End Using
        Finally
            ' Restored so later tests in the same process run unchecked.
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
    End Sub

    <Fact>
    Public Sub GroupSwitchedOffBeforeConnectingReadsNothingAndStillWrites()
        Dim v As New Dictionary(Of UInteger, String), SetErr As Boolean
        Using c = Tcp(Live, v, Sub(x) x.GroupEnable_("G1") = False)
            AddHandler c.SetErr_, Sub(s, id) SetErr = True
            c.Value_(1) = "70001"
            ' Tag 40301 is holding 300 (high word) and 301 (low word): 70001 = 1 × 65536 + 4465.
            Assert.True(StandIn.Until(Function() StandIn.Holding(300) * 65536 + StandIn.Holding(301) = 70001))
            ' A condition that never holds just pumps the loop for one second, giving the disabled
            ' group time to read if it wrongly did.
            StandIn.Until(Function() False, 1)
            Assert.Equal(0, v.Count)
            Assert.False(SetErr)
            c.GroupEnable_("G1") = True
            Assert.True(StandIn.Until(Function() v.Count = 2))
        End Using
    End Sub
End Class
