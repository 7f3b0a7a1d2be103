<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RTUSrv_COM
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.RtuServer_1 = New RtuServer.RtuServer_
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Rtu server files (*.rtu)|*.rtu"
        '
        'RtuServer_1
        '
        Me.RtuServer_1.ComPort_ = Nothing
        Me.RtuServer_1.Connect_ = False
        Me.RtuServer_1.ConnectButton_ = True
        Me.RtuServer_1.DataGridMenu_ = True
        Me.RtuServer_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtuServer_1.FileMenu_ = True
        Me.RtuServer_1.LoadSettings_ = Nothing
        Me.RtuServer_1.Location = New System.Drawing.Point(0, 0)
        Me.RtuServer_1.ModbusMode_ = False
        Me.RtuServer_1.Name = "RtuServer_1"
        Me.RtuServer_1.PcBaudrate_ = CType(0, UInteger)
        Me.RtuServer_1.PcFlowCon_ = Nothing
        Me.RtuServer_1.PcParity_ = Nothing
        Me.RtuServer_1.PcStopBit_ = CType(0, UShort)
        Me.RtuServer_1.PollTime_ = CType(0, UShort)
        Me.RtuServer_1.Size = New System.Drawing.Size(677, 337)
        Me.RtuServer_1.StatusStrip_ = True
        Me.RtuServer_1.TabIndex = 0
        Me.RtuServer_1.TcpIpNo_ = Nothing
        Me.RtuServer_1.TcpIpPort_ = CType(0, UShort)
        Me.RtuServer_1.TimeOutTime_ = CType(0, UShort)
        Me.RtuServer_1.ToolStrip_ = True
        Me.RtuServer_1.TreeviewMenu_ = True
        '
        'RTUSrv_COM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RtuServer_1)
        Me.Name = "RTUSrv_COM"
        Me.Size = New System.Drawing.Size(677, 337)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents RtuServer_1 As RtuServer.RtuServer_

End Class
