Module ActiveXControlHelpers
    ' COM hosts pass colours as OLE colour integers.
    Public Function GetOleColorFromColor(ByVal c As Color) As Integer
        Return ColorTranslator.ToOle(c)
    End Function
    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function
    ''' <summary>
    ''' The handler runs when focus leaves ctl or any control inside it; children added later are
    ''' wired as they come.
    ''' </summary>
    Public Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
        AddHandler ctl.LostFocus, handler
        AddHandler ctl.ControlAdded, Sub(s, e) WireUpHandlers(e.Control, handler)
        For Each c As Control In ctl.Controls
            WireUpHandlers(c, handler)
        Next
    End Sub
    ' An ActiveX host does no WinForms validation, so the control's own leaving goes through the
    ' same handler as a child's.
    Public Sub HandleFocus(ByVal ctl As UserControl)
        DirectCast(ctl, RTUSrv_COM).ValidationHandler(ctl, EventArgs.Empty)
    End Sub
End Module
