''' <summary>
''' A COM host's part and no more: it creates RTUSrv_COM by its ProgId, loads the project file
''' named on the command line, connects and lists what the control reports.
''' Start: xvfb-run -a mono ComHostExample.exe project.rtu
''' </summary>
Public Class HostForm
    Inherits Form

    Private WithEvents Rtu As RTUServer_COM.RTUSrv_COM
    Private Liste As New ListBox With {.Dock = DockStyle.Bottom, .Height = 150}

    Public Sub New()
        Text = "RTUSrv_COM host"
        Size = New Size(700, 550)
        Rtu = CreateObject("RTUServer_COM.RTUSrv_COM")
        Rtu.Dock = DockStyle.Fill
        Controls.Add(Rtu)
        Controls.Add(Liste)
    End Sub

    Private Sub HostForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim args As String() = Environment.GetCommandLineArgs()
        If args.Length > 1 Then Rtu.LoadSettings_ = args(1)
        Rtu.Connect_ = True
    End Sub

    Private Sub Yaz(ByVal s As String)
        Liste.Items.Add(s)
    End Sub

    Private Sub Rtu_ReadValuecom(ByVal sender As Object, ByVal TagId As Integer, ByVal Value As String) Handles Rtu.ReadValuecom
        Yaz("ReadValue " & TagId & " = " & Value)
    End Sub
    Private Sub Rtu_ReadErrcom(ByVal sender As Object, ByVal TagId As Integer) Handles Rtu.ReadErrcom
        Yaz("ReadErr " & TagId)
    End Sub
    Private Sub Rtu_SetErrcom(ByVal sender As Object, ByVal TagId As Integer) Handles Rtu.SetErrcom
        Yaz("SetErr " & TagId)
    End Sub
    Private Sub Rtu_TimeOutcom(ByVal sender As Object, ByVal StationName As String) Handles Rtu.TimeOutcom
        Yaz("TimeOut " & StationName)
    End Sub
    Private Sub Rtu_GenericErrcom(ByVal sender As Object, ByVal Message As String) Handles Rtu.GenericErrcom
        Yaz("Error: " & Message)
    End Sub
    Private Sub Rtu_Connectedcom(ByVal sender As Object, ByVal Status As Boolean) Handles Rtu.Connectedcom
        Yaz("Connected " & Status)
    End Sub

    Public Shared Sub Main()
        Application.Run(New HostForm)
    End Sub
End Class
