Imports Xunit
Imports Microsoft.Win32
Imports System.Reflection
Imports RTUServer_COM

Public Class ComTests
    ' Calls the Private Shared Register/Unregister as the registration machinery does.
    Private Shared Sub Kayit(ByVal ad As String)
        ' The method is looked up by name among the private shared members and gets the class's
        ' own type as its one argument; a name that matches nothing leaves GetMethod with Nothing,
        ' so Invoke then throws.
        GetType(RTUSrv_COM).GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {GetType(RTUSrv_COM)})
    End Sub

    <Fact>
    Public Sub RegisterWritesClsidKeyAndUnregisterRemovesIt()
        Dim ad = "CLSID\{" & RTUSrv_COM.ClassId & "}"
        Kayit("Register")
        Try
            Using k = Registry.ClassesRoot.OpenSubKey(ad)
                Assert.NotNull(k.OpenSubKey("Control"))
                Assert.Equal("131457", k.OpenSubKey("MiscStatus").GetValue(""))
                Assert.Matches("^\{[0-9a-f-]{36}\}$", k.OpenSubKey("TypeLib").GetValue(""))
                Assert.Equal("1.0", k.OpenSubKey("Version").GetValue(""))
            End Using
        Finally
            ' Unregister sits in Finally so the keys go even when an assert above fails, leaving
            ' the registry as it was for the next run.
            Kayit("Unregister")
        End Try
        ' This runs after Finally, so it is reached only when every registration assert passed; it
        ' checks that the whole CLSID key is gone, not just its subkeys.
        Assert.Null(Registry.ClassesRoot.OpenSubKey(ad))
    End Sub

    ' The TextBox takes focus without validating, so the form's own validation stays out, as in
    ' an ActiveX host: only the wrapper's handlers can raise the events.
    <Fact>
    Public Sub FocusLeavingAChildRaisesValidatingAndValidated()
        Using f As New Form
            Dim c As New RTUSrv_COM, t As New TextBox With {.CausesValidation = False}, olay As New List(Of String)
            AddHandler c.Validating, Sub() olay.Add("Validating")
            AddHandler c.Validated, Sub() olay.Add("Validated")
            f.Controls.Add(c) : f.Controls.Add(t)
            f.Show()
            ' Focus goes to a child inside the wrapper, so ContainsFocus is true although the
            ' wrapper itself never holds focus; DoEvents lets the focus messages be handled before
            ' the check.
            c.RtuServer_1.TreeView1.Focus()
            Application.DoEvents()
            Assert.True(c.ContainsFocus)
            t.Focus()
            Application.DoEvents()
            Assert.Equal({"Validating", "Validated"}, olay)
        End Using
    End Sub

    <Fact>
    Public Sub TagListErrGivesTheControlsAnswer()
        Using Rtu As New RTUSrv_COM
            ' Address 70000 is the one the editing tests see marked "Wrong Address!", so the table
            ' holds an error and the wrapper has to hand back the control's False.
            Rtu.LoadSettings_ = StandIn.Project("Mod.TcpIp'127.0.0.1,15999,100,200", {RtuPollTests.Station1}, {"Station 1|G1|Cycle 1|70000|H|Usigned int16"})
            Assert.False(Rtu.TagListErr_())
        End Using
    End Sub
End Class

<Collection("StandIn")>
Public Class ComHostTests
    <Fact>
    Public Sub HostLoadsConnectsAndReadsThroughTheWrapper()
        ' CreateObject finds the class through its COM registration by ProgID, so it must be
        ' registered for this line to succeed.
        Dim Rtu As RTUSrv_COM = CreateObject("RTUServer_COM.RTUSrv_COM")
        Dim v As New Dictionary(Of Integer, String)
        AddHandler Rtu.ReadValuecom, Sub(s, id, x)
                                         Assert.Same(Rtu, s)
                                         v(id) = x
                                     End Sub
        Using Rtu
            Rtu.CreateControl()
            Rtu.LoadSettings_ = StandIn.Project("Mod.Rtu'" & StandIn.Port & ",9600,None,1,None,20,300", {RtuPollTests.Station1},
                                                {"Station 1|G1|Cycle 1|40401|H|Usigned int16", "Station 1|G1|Cycle 1|30002|I|Usigned int16"})
            Rtu.Connect_ = True
            Assert.True(StandIn.Until(Function() v.Count = 2))
            Assert.Equal("1123", v(1))
            Rtu.Value_(0) = "77"
            Assert.True(StandIn.Until(Function() Rtu.Value_(0) = "77"))
        End Using
    End Sub
End Class
