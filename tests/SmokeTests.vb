Imports Xunit

Public Class SmokeTests
    <Fact>
    Public Sub ControlComesUpWithItsToolbar()
        Using c As New RtuServer.RtuServer_
            Assert.True(c.Connect.Enabled)
        End Using
    End Sub
End Class
