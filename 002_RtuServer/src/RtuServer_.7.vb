Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The opening set-up: the separators of the current culture, and the lists that the code
    ''' reads before any connection, empty where nothing has filled them yet.
    ''' </summary>
    Private Sub Acılıs()
        Ayrac = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        AyracTime = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
        If NotAvaTagName Is Nothing Then NotAvaTagName = New String() {}
        If ServerIpArray Is Nothing Then ServerIpArray = New String() {}
        If ServerIp2Array Is Nothing Then ServerIp2Array = New String() {}
        GroupName = New String() {}
        GroupEnable = New Boolean() {}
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
