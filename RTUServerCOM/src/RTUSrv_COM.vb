' Wraps a contained control, RtuServer_1, as a COM-visible user control so that COM hosts can
' drive it. Nearly every public property and method passes straight through to the RtuServer_1
' member of the same name, and many setters first drop negative values. Events flow the other way:
' handlers bound with Handles catch RtuServer_1's connection, value, error, timeout, mouse and key
' events and raise them again from this class, with Me as the sender. The designer region adds COM
' registration hooks, colour conversion for OLE hosts, and focus and validation handling through
' WndProc and a ValidationHandler that is attached to each child control as it is added. Option
' Strict Off lets the forwarding code convert implicitly between Integer, UInteger, Short and
' String.
Option Strict Off
Option Explicit On

#If _MyType <> "WindowsApp" Then
Imports System.Security.Permissions
#End If
''' <summary>
''' The three GUIDs in this attribute repeat the ClassId, InterfaceId and EventsId constants below,
''' so if one set changes the other has to change with it.
''' </summary>
<ComClass("aca8a885-4f63-421b-b287-e6195e325455", _
 "93b504d9-522b-414b-bd16-56abab26287c", "24164c5a-e4a2-45a3-b3be-acdc5be5d282")> _
 Public Class RTUSrv_COM

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "aca8a885-4f63-421b-b287-e6195e325455"
    ''' <summary>
    ''' Identifies the COM interface that carries the public properties and methods declared in this
    ''' class.
    ''' </summary>
    Public Const InterfaceId As String = "93b504d9-522b-414b-bd16-56abab26287c"
    ''' <summary>
    ''' Identifies the COM source interface through which the Public Events of this class reach COM
    ''' clients.
    ''' </summary>
    Public Const EventsId As String = "24164c5a-e4a2-45a3-b3be-acdc5be5d282"
#End Region

#Region "Windows Form Designer generated code "

    'Methods: Operations
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Private Shared Sub Register(ByVal t As Type)
        ' Because of ComRegisterFunctionAttribute, this runs while the assembly is being
        ' registered for COM, and it hands the type on to ComRegistration.
        ComRegistration.RegisterControl(t)
    End Sub

    ''' <summary>
    ''' Counterpart of Register; it runs while the assembly is being unregistered for COM.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    'Events: View
    Public Event Click()

    ''' <summary>
    ''' Parameterless events such as Click and DblClick carry no sender or EventArgs, so COM clients
    ''' receive only the notification itself.
    ''' </summary>
    Public Event DblClick()

    ''' <summary>
    ''' Turns the base control's Click into this class's own Click event so that COM clients can
    ''' subscribe to it.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Overloads declares Visible on this class itself, so it appears on the class's COM interface,
    ''' while get and set still read and write the base property.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' COM hosts pass colours as OLE colour integers, so the getter converts ForeColor to that form
    ''' and the setter converts back before assigning it.
    ''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(ForeColor)
        End Get
        Set(ByVal value As Integer)
            ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property BackgroundColor() As Integer
        Get
            ' Works the same way as ForegroundColor, but for BackColor.
            Return ActiveXControlHelpers.GetOleColorFromColor(BackColor)
        End Get
        Set(ByVal value As Integer)
            BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    'NOTE: BackgroundImage is not supported in Interop UserControls

    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' The getter always returns Nothing, whatever was last assigned.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            ' A message box appears only when a real image is supplied; assigning Nothing clears
            ' the image silently.
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not " + _
                    "supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            ' This runs for every assignment, including Nothing, so the base control never keeps a
            ' background image.
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Each time the control loses focus, it hands itself to ActiveXControlHelpers.HandleFocus.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' The constructor calls InitializeComponent first and then OnCreateControl, which keeps the
    ''' designer's setup ahead of control creation.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        OnCreateControl()

    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message &H7 always raises Enter, whether or not focus was already inside.
        If m.Msg = &H7 Then
            OnEnter(New EventArgs)
        ElseIf (m.Msg = &H210 AndAlso m.WParam.ToInt32 = &H201) OrElse (m.Msg = &H210 AndAlso m.WParam.ToInt32 = &H204) Then
            ' When focus already lies within the control, skipping Enter stops a second Enter from
            ' firing for the same visit.
            If Not ContainsFocus Then
                OnEnter(New EventArgs)
            End If
        ElseIf m.Msg = &H2 AndAlso Not IsDisposed AndAlso Not Disposing Then
            Dispose()
        End If

        ' Every message, including ones already handled above, still reaches the base WndProc
        ' afterwards.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Every child control added to this control gets ValidationHandler attached through
        ' ActiveXControlHelpers, so that leaving any child can start the Leave and validation
        ' sequence.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Moving focus from one child to another keeps ContainsFocus True, so nothing is raised
        ' until focus leaves the whole control.
        If ContainsFocus Then Return

        ' Leave is always raised before any validation, and it is raised even when
        ' CausesValidation is False.
        OnLeave(e)

        If Me.CausesValidation Then
            Dim validationArgs As New System.ComponentModel.CancelEventArgs()

            OnValidating(validationArgs)

            ' A cancelled validation sends focus back to the active child. If the validation is
            ' cancelled but ActiveControl is Nothing, the Else branch runs and Validated is raised
            ' anyway.
            If validationArgs.Cancel AndAlso Not ActiveControl Is Nothing Then
                ActiveControl.Focus()
            Else
                OnValidated(e)
            End If
        End If
    End Sub
#End Region

#Region "Events: View"
    ''' <summary>
    ''' These delegates give the re-raised mouse and key events a sender and event-args signature
    ''' for COM clients.
    ''' </summary>
    Public Delegate Sub MouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub MouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Public Event MouseDown As MouseDownEventHandler
    Public Event MouseMove As MouseMoveEventHandler
    Public Event MouseUp As MouseUpEventHandler
    Public Event KeyDown As KeyDownEventHandler
#End Region

#Region "Events:RtuServer"
    ''' <summary>
    ''' Each RtuServer event below has a matching delegate and event that COM clients subscribe to;
    ''' the com suffix keeps these names apart from the inner control's events.
    ''' </summary>
    Public Delegate Sub ConnectedcomEventHandler(ByVal sender As Object, ByVal Status As Boolean)
    Public Event Connectedcom As ConnectedcomEventHandler

    Public Delegate Sub ReadValuecomEventHandler(ByVal sender As Object, ByVal TagId As Integer, ByVal Value As String)
    Public Event ReadValuecom As ReadValuecomEventHandler

    Public Delegate Sub ReadErrcomEventHandler(ByVal sender As Object, ByVal TagId As Integer)
    Public Event ReadErrcom As ReadErrcomEventHandler

    Public Delegate Sub SetErrcomEventHandler(ByVal sender As Object, ByVal TagId As Integer)
    Public Event SetErrcom As SetErrcomEventHandler

    Public Delegate Sub TimeOutcomEventHandler(ByVal sender As Object, ByVal StationName As String)
    Public Event TimeOutcom As TimeOutcomEventHandler

    Public Delegate Sub GenericErrcomEventHandler(ByVal sender As Object, ByVal Message As String)
    Public Event GenericErrcom As GenericErrcomEventHandler

    ''' <summary>
    ''' The forwarders below replace the inner control's sender with Me, so subscribers see this
    ''' wrapper as the source.
    ''' </summary>
    Private Sub RtuServer_1_Connected_(ByVal sender As Object, ByVal Status As Boolean) Handles RtuServer_1.Connected_
        RaiseEvent Connectedcom(Me, Status)
    End Sub
    ''' <summary>
    ''' RtuServer_1 passes TagId as UInteger, but ReadValuecom declares it as Integer; Option Strict
    ''' Off lets the value be converted implicitly when the event is raised.
    ''' </summary>
    Private Sub RtuServer_1_Readvalue_(ByVal sender As Object, ByVal TagId As UInteger, ByVal Value As String) Handles RtuServer_1.ReadValue_
        RaiseEvent ReadValuecom(Me, TagId, Value)
    End Sub
    ''' <summary>
    ''' The same UInteger-to-Integer conversion applies to ReadErr_ and SetErr_.
    ''' </summary>
    Private Sub RtuServer_1_ReadErr_(ByVal sender As Object, ByVal TagId As UInteger) Handles RtuServer_1.ReadErr_
        RaiseEvent ReadErrcom(Me, TagId)
    End Sub
    Private Sub RtuServer_1_SetErr_(ByVal sender As Object, ByVal TagId As UInteger) Handles RtuServer_1.SetErr_
        RaiseEvent SetErrcom(Me, TagId)
    End Sub
    ''' <summary>
    ''' Passes the station name through unchanged, so clients can match it against the StationName
    ''' keys used by the per-station properties.
    ''' </summary>
    Private Sub RtuServer_1_TimeOut_(ByVal sender As Object, ByVal StationName As String) Handles RtuServer_1.TimeOut_
        RaiseEvent TimeOutcom(Me, StationName)
    End Sub
    Private Sub RtuServer_1_GenericErr_(ByVal sender As Object, ByVal Message As String) Handles RtuServer_1.GenericErr_
        RaiseEvent GenericErrcom(Me, Message)
    End Sub
#End Region

#Region "Events:Mouse and keys"
    ''' <summary>
    ''' Mouse and key events from the inner control are re-raised with Me as sender, while the
    ''' original event args object is passed on unchanged.
    ''' </summary>
    Private Sub RtuServer_1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RtuServer_1.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub
    Private Sub RtuServer_1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RtuServer_1.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub
    Private Sub RtuServer_1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RtuServer_1.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub
    Private Sub RtuServer_1_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RtuServer_1.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub
#End Region

#Region "Properties"
    'COM PROPERTIES

    Public Property AutoStart_() As Boolean
        Get
            Return RtuServer_1.AutoStart_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.AutoStart_ = value
        End Set
    End Property
    Public Property FileName_() As String
        Get
            Return RtuServer_1.FileName_
        End Get
        Set(ByVal value As String)
            RtuServer_1.FileName_ = value
        End Set
    End Property
    ''' <summary>
    ''' Connection_ and Connect_ both read and write RtuServer_1.Connect_, so setting either one
    ''' changes the value both of them return.
    ''' </summary>
    Public Property Connection_() As Boolean
        Get
            Return RtuServer_1.Connect_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.Connect_ = value
        End Set
    End Property
    Public Property Value_(ByVal TagId As Integer) As String
        Get
            ' A negative TagId never reaches RtuServer_1. The getter returns the Integer 0, which
            ' Option Strict Off turns into the string "0", and the setter silently ignores the
            ' assignment.
            If TagId >= 0 Then
                Return RtuServer_1.Value_(TagId)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As String)
            If TagId >= 0 Then
                RtuServer_1.Value_(TagId) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Passes the LicenceOwner index argument through unchanged in both directions.
    ''' </summary>
    Public Property Licence_(ByVal LicenceOwner As String) As String
        Get
            Return RtuServer_1.Licence_(LicenceOwner)
        End Get
        Set(ByVal value As String)
            RtuServer_1.Licence_(LicenceOwner) = value
        End Set
    End Property
    Public Property LoadSettings_() As String
        Get
            Return RtuServer_1.LoadSettings_
        End Get
        Set(ByVal value As String)
            RtuServer_1.LoadSettings_ = value
        End Set
    End Property
    ''' <summary>
    ''' A method rather than a property; it passes the string straight to RtuServer_1.SaveSettings_.
    ''' </summary>
    Public Sub SaveSettings_(ByVal value As String)
        RtuServer_1.SaveSettings_(value)
    End Sub
    Public Property Connect_() As Boolean
        Get
            Return RtuServer_1.Connect_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.Connect_ = value
        End Set
    End Property

    Public Property PcBaudrate_() As Integer
        Get
            Return RtuServer_1.PcBaudrate_
        End Get
        Set(ByVal value As Integer)
            ' Negative baud rates are dropped without any error, and 0 is passed through.
            If value >= 0 Then RtuServer_1.PcBaudrate_ = value
        End Set
    End Property
    Public Property ComPort_() As String
        Get
            Return RtuServer_1.ComPort_
        End Get
        Set(ByVal value As String)
            RtuServer_1.ComPort_ = value
        End Set
    End Property
    Public Property PcParity_() As String
        Get
            Return RtuServer_1.PcParity_
        End Get
        Set(ByVal value As String)
            ' Val reads only a leading number and returns 0 for text that does not start with one.
            ' For example, "None" gives Val 0 and is accepted, while "-1" gives -1 and is ignored.
            If Val(value) >= 0 Then RtuServer_1.PcParity_ = value
        End Set
    End Property
    Public Property PcStopBit_() As Short
        Get
            Return RtuServer_1.PcStopBit_
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.PcStopBit_ = value
        End Set
    End Property
    Public Property PcFlowCon_() As String
        Get
            Return RtuServer_1.PcFlowCon_
        End Get
        Set(ByVal value As String)
            RtuServer_1.PcFlowCon_ = value
        End Set
    End Property
    Public Property PollTime_() As Integer
        Get
            Return RtuServer_1.PollTime_
        End Get
        Set(ByVal value As Integer)
            ' PollTime_ and TimeOutTime_ both accept 0 and above; a negative assignment leaves the
            ' previous value in place.
            If value >= 0 Then RtuServer_1.PollTime_ = value
        End Set
    End Property
    Public Property TimeOutTime_() As Integer
        Get
            Return RtuServer_1.TimeOutTime_
        End Get
        Set(ByVal value As Integer)
            If value >= 0 Then RtuServer_1.TimeOutTime_ = value
        End Set
    End Property
    Public Property ModbusMode_() As Boolean
        Get
            Return RtuServer_1.ModbusMode_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.ModbusMode_ = value
        End Set
    End Property
    Public Property TcpIpNo_() As String
        Get
            Return RtuServer_1.TcpIpNo_
        End Get
        Set(ByVal value As String)
            RtuServer_1.TcpIpNo_ = value
        End Set
    End Property
    Public Property TcpIpPort_() As Integer
        Get
            Return RtuServer_1.TcpIpPort_
        End Get
        Set(ByVal value As Integer)
            ' Unlike the other numeric setters, this one requires a value greater than zero, so
            ' assigning 0 leaves the current port unchanged.
            If value > 0 Then RtuServer_1.TcpIpPort_ = value
        End Set
    End Property
    ''' <summary>
    ''' The per-station properties from here on are indexed by StationName and only pass it through;
    ''' any validation of the name happens in RtuServer_1.
    ''' </summary>
    Public Property StationAdress_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.StationAdress_(StationName)
        End Get
        Set(ByVal value As Short)
            ' Each per-station Short setter ignores negative values and passes 0 and above through
            ' to RtuServer_1.
            If value >= 0 Then RtuServer_1.StationAdress_(StationName) = value
        End Set
    End Property
    Public Property FailRepeatedQueries_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.FailRepeatedQueries_(StationName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.FailRepeatedQueries_(StationName) = value
        End Set
    End Property
    Public Property FunctionCode6EnbDis_(ByVal StationName As String) As Boolean
        Get
            Return RtuServer_1.FunctionCode6EnbDis_(StationName)
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.FunctionCode6EnbDis_(StationName) = value
        End Set
    End Property
    Public Property CoilBlockSize_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.CoilBlockSize_(StationName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.CoilBlockSize_(StationName) = value
        End Set
    End Property
    Public Property DiscInpBlockSize_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.DiscInpBlockSize_(StationName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.DiscInpBlockSize_(StationName) = value
        End Set
    End Property
    Public Property HoldingBlockSize_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.HoldingBlockSize_(StationName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.HoldingBlockSize_(StationName) = value
        End Set
    End Property
    Public Property AnInpBlockSize_(ByVal StationName As String) As Short
        Get
            Return RtuServer_1.AnInpBlockSize_(StationName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.AnInpBlockSize_(StationName) = value
        End Set
    End Property

    ''' <summary>
    ''' TagList_ and TagListErr_ have no declared return type, so under Option Strict Off they
    ''' return Object carrying whatever RtuServer_1 yields.
    ''' </summary>
    Public Function TagList_()
        Return RtuServer_1.TagList_
    End Function
    Public Function TagListErr_()
        Return RtuServer_1.TagListErr_()
    End Function

    Public Sub NotAvailableTagName(ByVal TagName As String)
        ' The incoming string is split on Chr(20) into an array. A string without that character
        ' becomes a one-element array holding the whole input, so several tag names travel to COM
        ' as one delimited string.
        Dim strs As Array = TagName.Split(Chr(20))
        RtuServer_1.NotAvailableTagName(strs)
    End Sub
    ''' <summary>
    ''' GroupCycle_ is indexed by group name rather than station name, but it applies the same
    ''' non-negative check on set.
    ''' </summary>
    Public Property GroupCycle_(ByVal GroupName As String) As Short
        Get
            Return RtuServer_1.GroupCycle_(GroupName)
        End Get
        Set(ByVal value As Short)
            If value >= 0 Then RtuServer_1.GroupCycle_(GroupName) = value
        End Set
    End Property
    ''' <summary>
    ''' The Boolean properties from here to the end switch parts of RtuServer_1's user interface on
    ''' or off, and each one is forwarded without any check.
    ''' </summary>
    Public Property FileMenu_() As Boolean
        Get
            Return RtuServer_1.FileMenu_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.FileMenu_ = value
        End Set
    End Property
    Public Property ConnectButton_() As Boolean
        Get
            Return RtuServer_1.ConnectButton_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.ConnectButton_ = value
        End Set
    End Property
    Public Property ToolStrip_() As Boolean
        Get
            Return RtuServer_1.ToolStrip_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.ToolStrip_ = value
        End Set
    End Property
    Public Property StatusStrip_() As Boolean
        Get
            Return RtuServer_1.StatusStrip_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.StatusStrip_ = value
        End Set
    End Property
    Public Property TreeviewMenu_() As Boolean
        Get
            Return RtuServer_1.TreeviewMenu_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.TreeviewMenu_ = value
        End Set
    End Property
    Public Property DataGridMenu_() As Boolean
        Get
            Return RtuServer_1.DataGridMenu_
        End Get
        Set(ByVal value As Boolean)
            RtuServer_1.DataGridMenu_ = value
        End Set
    End Property
#End Region

End Class
