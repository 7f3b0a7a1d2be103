Imports Xunit
Imports Microsoft.Win32
Imports System.Reflection
Imports RTUServer_COM

Public Class ComTests
    ' Calls the Private Shared Register/Unregister as the registration machinery does.
    Private Shared Sub Kayit(ByVal ad As String)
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
            Kayit("Unregister")
        End Try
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
            c.RtuServer_1.TreeView1.Focus()
            Application.DoEvents()
            Assert.True(c.ContainsFocus)
            t.Focus()
            Application.DoEvents()
            Assert.Equal({"Validating", "Validated"}, olay)
        End Using
    End Sub
End Class
