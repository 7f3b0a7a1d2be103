Module ActiveXControlHelpers
    Public Function GetOleColorFromColor(ByVal c As Color) As Integer
        Return 0
    End Function
    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return Color.Empty
    End Function
    Public Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
    End Sub
    Public Sub HandleFocus(ByVal ctl As UserControl)
    End Sub
End Module
