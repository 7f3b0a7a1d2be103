' Loads a project file into the control and then exposes the loaded project through properties and
' events. The file fills a three-level tree of network, group and device nodes and a tag grid. It
' also sets which toolbar and status areas are visible. Writing the default indexed property
' validates a tag value, stores it in the tag grid, mirrors it into the visible grid, and queues
' the tag's row in the YazRowNo/YazVar slot arrays for sending. Serial-port settings can be
' changed only while the Connect button is enabled, and outside Modbus mode each change is
' rewritten into the first tree node's text. Mouse and key events from the inner grid, tree and
' toolbar are re-raised as this control's own events, with the control itself as sender.
Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Indexed by tag row number; the Value_ setter sets an entry to True when a written value is
    ''' copied into DataGridView1.
    ''' </summary>
    Private ReadValueBlok() As Boolean



    Public Event MouseDown As MouseDownEventHandler
    ''' <summary>
    ''' Each inner-control handler below re-raises the event with Me as sender, so a host sees one
    ''' control rather than its child grid, tree or toolbar.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub
    Public Event MouseMove As MouseMoveEventHandler
    Private Sub DataGridView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub
    Public Event MouseUp As MouseUpEventHandler
    Private Sub DataGridView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

    Public Event KeyDown As KeyDownEventHandler
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub
    Private Sub TreeView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub ToolStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub
    Private Sub ToolStrip1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub
    Private Sub ToolStrip1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub
    Private Sub ToolStrip1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStrip1.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Public Event Connected_ As Connected_EventHandler
    Public Event ReadValue_ As ReadValue_EventHandler
    Public Event SetErr_ As SetErr_EventHandler

    ''' <summary>
    ''' Reads FileName_ line by line, with fields separated by "¶", and dispatches on the first
    ''' field. "D" carries display flags, "A", "B" and "C" are tree levels, and "Tag" is one
    ''' tag-grid row. After the loop, when the tree is not empty, it selects the first node,
    ''' refreshes the grids, copies error marks and may start ReStart.
    ''' </summary>
    Private Sub KayitGetir()
        Dim Node_Index As Integer = 0
        Dim ComDef As Integer = 0
        Dim FileLyn As String
        Dim Tarama() As String
        Dim TagAdress() As String
        Dim Fc_Dur As Boolean
        Dim AdressKeep As New Point
        Dim SR As System.IO.StreamReader = Nothing
        Try
            ' Acılıs runs before the existence check, so it runs even when the file is missing.
            Acılıs()
            If My.Computer.FileSystem.FileExists(FileName_) = True Then
                SR = GetStreamReader()
                Do While SR.Peek >= 0
                    FileLyn = SR.ReadLine
                    ' A limit of -1 keeps every field, so the Tarama indexes below follow the
                    ' order in which fields appear on the line.
                    Tarama = Split(FileLyn, "¶", -1)

                    If Tarama(0) = "D" Then
                        ' A "D" line with 8 or fewer fields sets Fc_Dur, which turns on the
                        ' register remapping applied to later "Tag" lines.
                        If Tarama.Length <= 8 Then Fc_Dur = True
                        ' Fields 1 to 6 are 0/non-zero flags that compare against numbers, so they
                        ' must be numeric text or the comparison throws and the catch block ends
                        ' the load.
                        If Tarama(1) = 0 Then
                            NewButton.Visible = False
                            OpenButton.Visible = False
                            SaveButton.Visible = False
                            SaveAs.Visible = False
                            ToolStripSeparator3.Visible = False
                        Else
                            NewButton.Visible = True
                            OpenButton.Visible = True
                            SaveButton.Visible = True
                            SaveAs.Visible = True
                            ToolStripSeparator3.Visible = True
                        End If

                        If Tarama(2) = 0 Then
                            Connect.Visible = False
                            DisConnect.Visible = False
                        Else
                            Connect.Visible = True
                            DisConnect.Visible = True
                        End If

                        If Tarama(3) = 0 Then
                            ToolStrip1.Visible = False
                        Else
                            ToolStrip1.Visible = True
                        End If

                        If Tarama(4) = 0 Then
                            StatusStrip1.Visible = False
                        Else
                            StatusStrip1.Visible = True
                        End If

                        ' AdressKeep starts at (0,0). The split container is moved below the
                        ' 25-pixel toolbar when the toolbar shows, and 22 pixels are taken off its
                        ' height for the status strip. With both visible, a 300-pixel control
                        ' gives a height of 253 at Y=25.
                        If Not ToolStrip1.Visible Then
                            SplitContainer1.Location = AdressKeep
                            If StatusStrip1.Visible Then
                                SplitContainer1.Height = Me.Height - 22
                            Else
                                SplitContainer1.Height = Me.Height
                            End If
                        Else
                            If StatusStrip1.Visible Then

                                SplitContainer1.Height = Me.Height - 25 - 22
                            Else
                                SplitContainer1.Height = Me.Height - 25
                            End If
                            AdressKeep.Y = 25
                            SplitContainer1.Location = AdressKeep
                        End If

                        If Tarama(5) = 0 Then
                            GroupMenuEnb = False
                        Else
                            GroupMenuEnb = True
                        End If

                        If Tarama(6) = 0 Then
                            DataGridMenuEnb = False
                        Else
                            DataGridMenuEnb = True
                        End If

                    End If

                    ' Nodes nest by order: "A" adds a root and resets ComDef, "B" goes under the
                    ' latest root, and "C" goes under the latest "B". A "B" before any "A", or a
                    ' "C" before any "B", indexes -1 and throws.
                    If Tarama(0) = "A" Then
                        TreeView1.Nodes.Add(Tarama(1))
                        Node_Index = Node_Index + 1
                        ComDef = 0
                    End If
                    If Tarama(0) = "B" Then
                        Dim GrupKontrol() As String = Split(Tarama(1), ",", -1)
                        ' Group texts are padded to nine comma fields: seven fields get ",FH,0"
                        ' and eight get ",0". For example "a,b,c,d,e,f,g" becomes
                        ' "a,b,c,d,e,f,g,FH,0".
                        If GrupKontrol.Length < 8 Then
                            Tarama(1) = Tarama(1) + ",FH,0"
                        Else
                            If GrupKontrol.Length < 9 Then Tarama(1) = Tarama(1) + ",0"
                        End If
                        TreeView1.Nodes(Node_Index - 1).Nodes.Add(Tarama(1))
                        ComDef = ComDef + 1
                    End If
                    If Tarama(0) = "C" Then
                        TreeView1.Nodes(Node_Index - 1).Nodes(ComDef - 1).Nodes.Add(Tarama(1))
                    End If

                    If Tarama(0) = "Tag" Then
                        ' Only "Tag" lines with at least seven fields become rows. Fields 1 to 6
                        ' fill cells 0 to 5, and the optional fields 7 and 8 fill cells 6 and 7.
                        ' Cell 0 gets the same nine-field padding as groups.
                        If Tarama.Length > 6 Then
                            DataGridView2.Rows.Add()

                            TagAdress = Split(Tarama(1), ",", -1)
                            If TagAdress.Length < 8 Then
                                DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(0).Value = Tarama(1) + ",FH,0"
                            Else
                                If TagAdress.Length < 9 Then
                                    DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(0).Value = Tarama(1) + ",0"
                                Else
                                    DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(0).Value = Tarama(1)
                                End If
                            End If
                            DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(1).Value = Tarama(2)
                            DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(2).Value = Tarama(3)
                            If Fc_Dur Then
                                ' With Fc_Dur set, an address above 49999 is shifted by
                                ' 400001-40001. For example 50000 becomes 410000, while 40010
                                ' stays 40010.
                                If Tarama(4) > 49999 Then
                                    DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(3).Value = Tarama(4) - 40001 + 400001
                                Else
                                    DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(3).Value = Tarama(4)
                                End If
                            Else
                                DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(3).Value = Tarama(4)
                            End If
                            DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(4).Value = Tarama(5)
                            DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(5).Value = Tarama(6)
                            If Tarama.Length > 7 Then DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(6).Value = Tarama(7)
                            If Tarama.Length > 8 Then DataGridView2.Rows(DataGridView2.RowCount - 1).Cells(7).Value = Tarama(8)
                        End If
                    End If
                Loop
                SR.Close()
            End If
        Catch ex As Exception
            ' On any failure the reader is closed and GenericErr_ reports the message, but the
            ' rows and nodes added before the failure remain and the code after the Try still
            ' runs.
            If Not SR Is Nothing Then SR.Close()
            RaiseEvent GenericErr_(Me, "File Load Error:" + ex.Message())
        End Try


        ' After loading, the first root is selected and NetPropertDoldur, NetworkGetir and
        ' HataKontrol run in that order. DataGridView1's first three columns are locked, and it
        ' cannot gain or lose rows.
        SelectNode = 0
        If TreeView1.Nodes.Count > 0 Then
            TreeView1.SelectedNode = TreeView1.Nodes(0)
            NetPropertDoldur()
            NodeOld_ = TreeView1.SelectedNode.Text
            DataGridView1.Columns(0).ReadOnly = True
            DataGridView1.Columns(1).ReadOnly = True
            DataGridView1.Columns(2).ReadOnly = True
            DataGridView1.AllowUserToAddRows = False
            DataGridView1.AllowUserToDeleteRows = False

            NetworkGetir()
            HataKontrol()
            ' Error marks found in DataGridView1 are copied to the same row of DataGridView2:
            ' columns 0, 1, 2 and 4 go to columns 3, 4, 5 and 7. This expects DataGridView2 to
            ' have at least as many rows as DataGridView1.
            For Jj As Integer = 0 To DataGridView1.RowCount - 1
                DataGridView2.Rows(Jj).Cells(3).ErrorText = DataGridView1.Rows(Jj).Cells(0).ErrorText
                DataGridView2.Rows(Jj).Cells(4).ErrorText = DataGridView1.Rows(Jj).Cells(1).ErrorText
                DataGridView2.Rows(Jj).Cells(5).ErrorText = DataGridView1.Rows(Jj).Cells(2).ErrorText
                DataGridView2.Rows(Jj).Cells(7).ErrorText = DataGridView1.Rows(Jj).Cells(4).ErrorText
            Next
            TreeView1.ExpandAll()
            ' The groups of the loaded project, and the connect that AutoStart_ asks for.
            GrupListesiYap()
            If AutoStart Then ReStart.Start()



        End If
    End Sub

    ''' <summary>
    ''' The getter returns the tag's cell 6, or "" for an index at or past the row count.
    ''' </summary>
    Default Public Property Value_(ByVal TagId As Integer) As String
        Get
            If TagId < DataGridView2.RowCount Then
                Return DataGridView2.Rows(TagId).Cells(6).Value
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Dim YazYer As Integer
            ' A TagId past the last row has no read value to send back and falls through to SetErr_.
            If Connect_ = False And TagId < DataGridView2.RowCount Then
                RaiseEvent ReadValue_(Me, CUInt(TagId), DataGridView2.Rows(TagId).Cells(6).Value)
            ElseIf value = "" And TagId < DataGridView2.RowCount Then
                RaiseEvent ReadValue_(Me, CUInt(TagId), DataGridView2.Rows(TagId).Cells(6).Value)
            ElseIf TagId <= DataGridView2.RowCount - 1 Then
                ' integer_kontrol checks the value against the tag's cell 5. If it fails, the old
                ' value is echoed. If it passes, Ret_Sayi becomes the pending write value in cell
                ' 7.
                If integer_kontrol(DataGridView2.Rows(TagId).Cells(5).Value, value) = False Then
                    RaiseEvent ReadValue_(Me, CUInt(TagId), DataGridView2.Rows(TagId).Cells(6).Value)
                Else
                    DataGridView2.Rows(TagId).Cells(7).Value = Ret_Sayi
                    If Not SenkronBlok Then
                        ' Unless SenkronBlok is set, a tag with a mapped row (Senkron not -1) also
                        ' shows the pending value in DataGridView1 column 4 and is flagged in
                        ' ReadValueBlok.
                        If Senkron(TagId) > -1 Then
                            DataGridView1.Rows(Senkron(TagId)).Cells(4).Value = DataGridView2.Rows(TagId).Cells(7).Value
                            ReadValueBlok(TagId) = True
                        End If
                    End If
                    ' A tag not yet in YazRowNo gets a queue slot. If its only entry sits at the
                    ' YazSıra slot, a later entry is searched for and a new slot is taken when
                    ' none exists. When YazSıra is the last slot, no new slot is sought.
                    YazYer = Array.IndexOf(YazRowNo, TagId)
                    If YazYer = -1 Then
                        YazYerBul(TagId)
                    Else
                        If YazYer = YazSıra Then
                            If YazYer + 1 < YazRowNo.Length Then
                                YazYer = Array.IndexOf(YazRowNo, TagId, YazYer + 1)
                                If YazYer = -1 Then YazYerBul(TagId)
                            End If
                        End If
                    End If
                    ' In Modbus mode a PokeTcp interval of 5000 or more is cut to 1000 so the
                    ' queued write is handled sooner. Exit Property then skips SetErr_.
                    If ModbusMode Then
                        If PokeTcp.Interval >= 5000 Then PokeTcp.Interval = 1000
                    End If
                    Exit Property
                End If
            End If
            RaiseEvent SetErr_(Me, CUInt(TagId))
        End Set
    End Property

    ''' <summary>
    ''' Takes the first free slot (YazVar False) at or after YazSıra and otherwise wraps to search
    ''' from the start. It records TagId and sets PollSyc_ to PollTime. When every slot is taken,
    ''' nothing is queued.
    ''' </summary>
    Public Sub YazYerBul(ByVal TagId As Integer)
        Dim BosYer As Integer = Array.IndexOf(YazVar, False, YazSıra)
        If BosYer > -1 Then
            PollSyc_ = PollTime
            YazRowNo(BosYer) = TagId
            YazVar(BosYer) = True
        Else
            BosYer = Array.IndexOf(YazVar, False)
            If BosYer > -1 Then
                PollSyc_ = PollTime
                YazRowNo(BosYer) = TagId
                YazVar(BosYer) = True
            End If
        End If
    End Sub

    Private DerlemeZaman As Date
    ''' <summary>
    ''' Builds a check string from LicenceOwner followed by "ModMas" and compares it with the
    ''' assigned value. Only a match sets TimeOutCnt to -1, and the getter always returns "".
    ''' </summary>
    Public Property Licence_(ByVal LicenceOwner As String) As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
            If LicenceOwner = "" Then : Exit Property : End If
            Dim LicenceOwnerNew As String
            LicenceOwnerNew = LicenceOwner + "ModMas"
            Dim BuildDateString As String
            Dim BuildDateCheck As String
            Dim BuildDateCheckInt As Integer
            Dim Harf As Integer
            BuildDateString = ""
            For Harf = 1 To LicenceOwnerNew.Length
                ' Each character code is shifted left 3, halved, squared, multiplied by its
                ' 1-based position and reduced by 1111. For example "A" (65) in position 1 gives
                ' 520, 260, 67600 and then 66489, which is cut to "664".
                BuildDateCheckInt = Asc(Mid(LicenceOwnerNew, Harf, 1))
                BuildDateCheckInt = BuildDateCheckInt << 3
                BuildDateCheckInt = (BuildDateCheckInt / 2)
                BuildDateCheckInt = (BuildDateCheckInt * BuildDateCheckInt) * Harf
                BuildDateCheckInt = BuildDateCheckInt - 1111
                BuildDateCheck = BuildDateCheckInt
                ' Results longer than three characters keep their first three, and a one- or
                ' two-character result gets one "0" appended. The pieces are joined with "-".
                If BuildDateCheck.Length > 3 Then BuildDateCheck = Mid(BuildDateCheck, 1, 3)
                If BuildDateCheck.Length < 3 Then BuildDateCheck = BuildDateCheck + "0"
                If BuildDateCheck.Length < 2 Then BuildDateCheck = BuildDateCheck + "00"
                If BuildDateCheck.Length < 1 Then BuildDateCheck = BuildDateCheck + "000"
                BuildDateString = BuildDateString & BuildDateCheck & "-"
            Next
            ' Drops the trailing "-" left by the loop.
            BuildDateString = Mid(BuildDateString, 1, BuildDateString.Length - 1)
            If BuildDateString = value Then
                TimeOutCnt = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the setter has an effect: it stores value in DerlemeZaman.
    ''' </summary>
    Public Property DerlemeZaman_(ByVal Zaman As Date) As Date
        Get
            Return ""
        End Get
        Set(ByVal value As Date)
            DerlemeZaman = value
        End Set
    End Property
    ''' <summary>
    ''' Ignored for an empty name or while the Connect button is disabled. NewButtonYrd runs before
    ''' FileName_ changes, and a missing file raises GenericErr_ instead of loading.
    ''' </summary>
    Public Property LoadSettings_() As String
        Get
            Return FileName_
        End Get
        Set(ByVal value As String)
            If value = "" Then : Exit Property : End If
            If Connect.Enabled = False Then : Exit Property : End If
            NewButtonYrd()
            FileName_ = value
            If My.Computer.FileSystem.FileExists(FileName_) = True Then KayitGetir() Else RaiseEvent GenericErr_(Me, "File not found!")
        End Set
    End Property
    ''' <summary>
    ''' FileName_ keeps the new name even when Kaydet throws; the exception message goes to
    ''' GenericErr_.
    ''' </summary>
    Public Sub SaveSettings_(ByVal value As String)
        If value = "" Then : Exit Sub : End If
        FileName_ = value
        Try
            Kaydet()
        Catch ex As Exception
            RaiseEvent GenericErr_(Me, ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Reads as connected while DisConnect is enabled. Setting True calls MpiConnect only when
    ''' Connect is enabled, and setting False calls ConOff only when Connect is disabled, so
    ''' repeating the current state does nothing.
    ''' </summary>
    Public Property Connect_() As Boolean
        Get
            Return DisConnect.Enabled
        End Get
        Set(ByVal value As Boolean)
            If value = True And Connect.Enabled = True Then
                MpiConnect()
            End If
            If value = False And Connect.Enabled = False Then
                ConOff()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other serial setters, this is ignored while Connect is disabled or the tree is
    ''' empty. Outside Modbus mode it rebuilds the root text as "Mod.Rtu'" followed by port, baud,
    ''' parity, stop bits, flow control, poll time and timeout.
    ''' </summary>
    Public Property PcBaudrate_() As UInt32
        Get
            Return PcBaudrate
        End Get
        Set(ByVal value As UInt32)
            If Connect.Enabled = False Then : Exit Property : End If
            If TreeView1.Nodes.Count > 0 Then
                PcBaudrate = value
                If ModbusMode = False Then
                    ' For example, port COM3 at 9600 baud with poll 100 and timeout 1000 gives
                    ' text starting "Mod.Rtu'COM3,9600," followed by the other stored values.
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' Changes only PcPort. In Modbus mode the stored field changes but the root text does not.
    ''' </summary>
    Public Property ComPort_() As String
        Get
            Return PcPort
        End Get
        Set(ByVal value As String)
            If Connect.Enabled = False Then : Exit Property : End If
            If TreeView1.Nodes.Count > 0 Then
                PcPort = value
                If ModbusMode = False Then
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Parity is stored as given, with no check against allowed values, and appears unchanged in
    ''' the root text.
    ''' </summary>
    Public Property PcParity_() As String
        Get
            Return PcParity
        End Get
        Set(ByVal value As String)
            If Connect.Enabled = False Then : Exit Property : End If
            If TreeView1.Nodes.Count > 0 Then
                PcParity = value
                If ModbusMode = False Then
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stop bits are held as UInt16, so a negative value fails at assignment rather than in this
    ''' setter.
    ''' </summary>
    Public Property PcStopBit_() As UInt16
        Get
            Return PcStopBit
        End Get
        Set(ByVal value As UInt16)
            If Connect.Enabled = False Then : Exit Property : End If
            If TreeView1.Nodes.Count > 0 Then
                PcStopBit = value
                If ModbusMode = False Then
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flow control is stored as given; it takes effect only through whatever later reads PcFlowCon
    ''' or the root text.
    ''' </summary>
    Public Property PcFlowCon_() As String
        Get
            Return PcFlowCon
        End Get
        Set(ByVal value As String)
            If Connect.Enabled = False Then : Exit Property : End If
            If TreeView1.Nodes.Count > 0 Then
                PcFlowCon = value
                If ModbusMode = False Then
                    TreeView1.Nodes(0).Text = "Mod.Rtu'" & PcPort & "," & PcBaudrate & "," & PcParity & "," & PcStopBit & "," & PcFlowCon & "," & PollTime & "," & TimeOutTime
                End If
            End If
        End Set
    End Property

End Class
