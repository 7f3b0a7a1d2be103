Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    Private Sub Acılıs()
    End Sub

    Public Function TagNameBul()
        Return ""
    End Function

    Private Sub NetworkGetir()
    End Sub

    Private Sub StationGetir(ByVal StationText As String)
    End Sub

    Private Sub GroupGetir(ByVal GroupText As String)
    End Sub

    Private Sub GroupGotur(ByVal GroupText As String)
    End Sub

    Public Function Time(ByVal TotalMiliSec As Int32)
        Return ""
    End Function

End Class
