Module ComRegistration
    Public Sub RegisterControl(ByVal t As Type)
    End Sub
    Public Sub UnregisterControl(ByVal t As Type)
    End Sub
End Module
