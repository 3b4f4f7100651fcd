' Runs a test front end for two virtual serial port controls: buttons create, attach or delete one
' port (AxVSPortAx1) or a linked pair of ports, then EnableControl switches the form between its
' idle and active layouts. Once a port exists, its events log signal, setting and open/close
' changes to EditLog and push received bytes to EditTerminal and to the receive counter. In pair
' mode the Redirect flag makes the two OnRxChar handlers forward each port's incoming bytes out of
' the other port. Typed keys and file blocks are written to port 1 and added to the sent counter.
' The settings string box and BuildPortSettings convert between text like "19200,E,7,2,X" and port
' properties.
Imports System.IO
Imports System.Text

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Running totals shown in textSent and textRecv; both are set back to 0 by EnableControl(True)
    ''' whenever the port or pair is deleted.
    ''' </summary>
    Private SentBytes As Integer
    Private RecvBytes As Integer
    ''' <summary>
    ''' True only while the pair exists; AxVSPortAx1_OnRxChar checks it before forwarding bytes to
    ''' AxVSPortAx2.
    ''' </summary>
    Private Redirect As Boolean

    ''' <summary>
    ''' Last handshake states written to port 1; the toggle buttons flip them, and EnableControl
    ''' builds each button caption from them.
    ''' </summary>
    Private Cts As Boolean
    Private Dsr As Boolean
    Private Dcd As Boolean
    Private Ri As Boolean

    ''' <summary>
    ''' The "T" format stamps each line with the long time pattern of the current culture.
    ''' </summary>
    Private Sub AddLog(ByVal Str As String)
        ' add string to log
        EditLog.AppendText(System.DateTime.Now.ToString("T") & " - " & Str & vbCrLf)
        ' scroll to last symbol
        EditLog.[Select](EditLog.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Converts each byte to the char with the same code, one by one, into the terminal box, with
    ''' no timestamp, so binary data shows as raw characters.
    ''' </summary>
    Private Sub AddLogData(ByVal Buf() As Byte, ByVal Size As Long)
        Dim i As Integer
        ' add string to log
        For i = 0 To Size - 1
            EditTerminal.AppendText(Convert.ToChar(Buf(i)))
        Next
    End Sub


    '**********************************************************************************

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Same defaults that EnableControl(True) restores after a delete, so the form starts in
        ' the same state it returns to.
        Cts = True
        Dsr = True
        Dcd = True
        Ri = False
        SentBytes = 0
        RecvBytes = 0
        ' The selected index is later passed unchanged as the allow argument of AppendAccessMask.
        cmbAllow.SelectedIndex = 1
        AddLog("Port1 activity log..." & vbCrLf)

    End Sub

    ''' <summary>
    ''' True gives the idle layout (port names editable, port controls disabled); False gives the
    ''' active layout, and calling it again with False only refreshes the handshake captions.
    ''' </summary>
    Private Sub EnableControl(ByVal Enable As Boolean)
        ' enable or disable controls
        strPort1.Enabled = Enable
        strPort2.Enabled = Enable
        btnCts.Enabled = Not Enable
        btnDcd.Enabled = Not Enable
        btnDsr.Enabled = Not Enable
        btnRi.Enabled = Not Enable
        If Enable Then
            ' set default handshake signal state
            Cts = True
            Dsr = True
            Dcd = True
            Ri = False
            ' reset transmit & receive counters
            SentBytes = 0
            RecvBytes = 0
            ' update controls
            textSent.Text = "0"
            textRecv.Text = "0"
        Else
            ' update controls
            btnCts.Text = "Set CTS " & IIf(Cts, "OFF", "ON")
            btnDsr.Text = "Set DSR " & IIf(Dsr, "OFF", "ON")
            btnDcd.Text = "Set DCD " & IIf(Dcd, "OFF", "ON")
            btnRi.Text = "Set RING " & IIf(Ri, "OFF", "ON")
        End If

        ' access masks are not used for virtual pairs
        ListBox1.Enabled = Not Enable
        tbMask.Enabled = Not Enable
        cmbAllow.Enabled = Not Enable
        btnAddmask.Enabled = Not Enable
        btnDelMask.Enabled = Not Enable

        ' port parameters
        lbSettings.Enabled = Not Enable
        Label26.Enabled = Not Enable
        textSent.Enabled = Not Enable
        Label37.Enabled = Not Enable
        textRecv.Enabled = Not Enable
        tbSettings.Enabled = Not Enable
        btnSetSettings.Enabled = Not Enable

    End Sub

    Private Sub btnCreatePair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreatePair.Click
        ' create/delete pair of virtual ports

        ' check virtual ports
        If AxVSPortAx1.IsCreated <> AxVSPortAx2.IsCreated Then
            MessageBox.Show("One port was create", "Warning", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' delete pair
        If AxVSPortAx1.IsCreated Then
            ' VB's And does not short-circuit, so both Delete calls run even if the first fails.
            If AxVSPortAx1.Delete() And AxVSPortAx2.Delete() Then
                btnCreatePair.Text = "Create pair"
                btnCreatePort.Enabled = True
                btnResetBus.Enabled = True
                EnableControl(True)
                Redirect = False
                AddLog("Delete pair " & strPort1.Text & "<->" & strPort2.Text)
            Else
                MessageBox.Show("Pair cannot be deleted: one of the ports is open.", _
                                 "Warning", MessageBoxButtons.OK)
                ' If either delete failed, both ports are created again under the same names, so
                ' the pair stays in use.
                AxVSPortAx1.CreatePort(strPort1.Text)
                AxVSPortAx2.CreatePort(strPort2.Text)
            End If
            Exit Sub
        End If

        ' create pair
        If (AxVSPortAx1.CreatePort(strPort1.Text) Or AxVSPortAx1.Attach(strPort1.Text)) And _
           (AxVSPortAx2.CreatePort(strPort2.Text) Or AxVSPortAx2.Attach(strPort2.Text)) Then
            btnCreatePort.Enabled = False
            btnCreatePair.Text = "Delete pair"
            btnResetBus.Enabled = False
            EnableControl(False)
            Redirect = True
            AddLog("Create pair " & strPort1.Text & "<->" & strPort2.Text)
            ' Wiring enabled
            AxVSPortAx1.SetWiring(32, 16, 0, 0)
            AxVSPortAx2.SetWiring(32, 16, 0, 0)
            BuildPortSettings()
            LoadAccessList()
        Else
            MessageBox.Show("Cannot create pair", "Warning", MessageBoxButtons.OK)
            ' On failure both ports are deleted so no half-built pair is left behind.
            AxVSPortAx1.Delete()
            AxVSPortAx2.Delete()
        End If

    End Sub

    Private Sub btnCreatePort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreatePort.Click
        ' create/delete single port

        If AxVSPortAx1.IsCreated Then
            ' Delete fails while another application holds the port open; the form then keeps its
            ' active layout.
            If AxVSPortAx1.Delete() Then
                btnCreatePair.Enabled = True
                btnCreatePort.Text = "Create port"
                btnResetBus.Enabled = True
                EnableControl(True)
                btnSendFile.Enabled = False
                AddLog("Delete port " & strPort1.Text)
            Else
                MessageBox.Show("Port cannot be deleted: the ports is open.", "Warning", MessageBoxButtons.OK)
            End If
            Exit Sub
        End If

        If AxVSPortAx1.CreatePort(strPort1.Text) Or _
           AxVSPortAx1.Attach(strPort1.Text) Then
            ' Changing Checked raises chkBreak_CheckedChanged only when the box was ticked, which
            ' then clears break emulation on both controls.
            chkBreak.Checked = False
            ' Strict baud mode is pushed here because chkStrict may have been changed while no
            ' port existed.
            AxVSPortAx1.SetStrictBaudrate(chkStrict.Checked)
            btnCreatePair.Enabled = False
            btnResetBus.Enabled = False
            btnCreatePort.Text = "Delete port"
            EnableControl(False)
            btnSendFile.Enabled = True
            AddLog("Create port " & strPort1.Text)
            AxVSPortAx1.SetWiring(32, 16, 0, 0)
            BuildPortSettings()
            LoadAccessList()
        Else
            MessageBox.Show("Cannot be created port", "Warning", MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub btnResetBus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetBus.Click
        ' reset the bus of virtual serial ports
        If Not AxVSPortAx1.ResetBus Then
            AddLog("Unable to reset bus. Possibly one of the ports is created at the moment.")
        Else
            AddLog("Reset bus")
        End If
    End Sub

    Private Sub btnSendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFile.Click
        ' Convert.ToInt32 throws on non-numeric text in textLen before the file dialog opens.
        Dim Buf() As Byte = New Byte(Convert.ToInt32(textLen.Text)) {}
        Dim bytesRead As System.Int32
        Dim SendLen As System.Int32

        SendLen = Convert.ToInt32(textLen.Text)
        ' Seeding bytesRead with the block size makes the loop run at least once when that size is
        ' above 0.
        bytesRead = SendLen

        ' select file
        OpenFileDialog1.Filter = "All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim FileStream As System.IO.FileStream
            ' The stream is closed only after the loop finishes.
            FileStream = New FileStream(OpenFileDialog1.FileName, FileMode.Open, _
                                            FileAccess.Read)
            ' The loop continues only while a full block was read and fully written. Example: a
            ' 300-byte file in 128-byte blocks sends 128, 128, 44 and stops. A 256-byte file ends
            ' with a zero-length write. A block length of 0 sends nothing.
            While SendLen = bytesRead AndAlso SendLen > 0
                ' read block from file
                bytesRead = FileStream.Read(Buf, 0, bytesRead)

                ' transmit block
                Dim SendBuf() As Byte = New Byte(bytesRead - 1) {}
                ' Copying into an array of exactly bytesRead bytes keeps the unread tail of Buf
                ' out of the write.
                Array.Copy(Buf, SendBuf, bytesRead)
                ' Assigning the written count back to bytesRead means a short write also ends the
                ' loop.
                bytesRead = AxVSPortAx1.WriteArray(SendBuf)

                ' update controls
                SentBytes = SentBytes + bytesRead
                textSent.Text = Convert.ToString(SentBytes)
            End While
            FileStream.Close()
        End If

    End Sub

    Private Sub btnCts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCts.Click
        ' Each toggle flips the stored state, sends it to port 1, then refreshes the button
        ' captions through EnableControl(False).
        Cts = Not Cts
        AxVSPortAx1.SetCTS(Cts)
        EnableControl(False)
    End Sub

    Private Sub btnDsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDsr.Click
        Dsr = Not Dsr
        AxVSPortAx1.SetDSR(Dsr)
        EnableControl(False)
    End Sub

    Private Sub btnDcd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDcd.Click
        Dcd = Not Dcd
        AxVSPortAx1.SetDCD(Dcd)
        EnableControl(False)
    End Sub

    Private Sub btnRi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRi.Click
        Ri = Not Ri
        AxVSPortAx1.SetRING(Ri)
        EnableControl(False)
    End Sub

    Private Sub AxVSPortAx1_OnBaudRate(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnBaudRateEvent) Handles AxVSPortAx1.OnBaudRate
        ' The label is rebuilt before logging so it already shows the new baud rate.
        BuildPortSettings()
        AddLog("BaudRate changed to " & Convert.ToString(e.baudrate))
    End Sub

    Private Sub AxVSPortAx1_OnDTR(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnDTREvent) Handles AxVSPortAx1.OnDTR
        ' update logs
        AddLog("DTR changed to " & IIf(e.dtr, "ON", "OFF"))
    End Sub

    Private Sub AxVSPortAx1_OnHandflow(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnHandflowEvent) Handles AxVSPortAx1.OnHandflow
        ' update logs
        Dim builder As New StringBuilder()

        ' The four flow values are logged in hexadecimal; BuildPortSettings reads the same
        ' handshake and replace values to decide on ",X" or ",P".
        builder.AppendFormat("Flow control changed to CHSh:0x{0:X}, FR:0x{1:X}, XOnL:0x{2:X}, XOffL:0x{3:X}", _
                                e.controlHandShake, e.flowReplace, e.xOnLimit, e.xOffLimit)
        AddLog(builder.ToString())
        BuildPortSettings()
    End Sub

    Private Sub AxVSPortAx1_OnLineControl(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnLineControlEvent) Handles AxVSPortAx1.OnLineControl
        ' update logs
        Dim builder As New StringBuilder()

        ' Stop bits, parity and word length are logged in hex and then shown decoded in the
        ' settings label.
        builder.AppendFormat("Line control changed to StpBts:0x{0:X}, Prty:0x{1:X}, WrdLen:0x{2:x}", _
                                e.stopBits, e.parity, e.wordLength)
        AddLog(builder.ToString())
        BuildPortSettings()
    End Sub

    Private Sub AxVSPortAx1_OnOpenClose(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnOpenCloseEvent) Handles AxVSPortAx1.OnOpenClose
        AddLog("---------------------------------------")
        AddLog("Virtual Serial Port " & strPort1.Text & " " & IIf(e.opened, "opened", "closed"))
        AddLog("---------------------------------------")
        ' write application path if port is opening
        ' if another application is connecting to the virtual port, it's 
        ' path is available via PortOpenAppPath string property
        If e.opened And AxVSPortAx1.PortOpenAppPath.Length <> 0 Then
            AddLog("Application: " & AxVSPortAx1.PortOpenAppPath)
        End If

    End Sub

    Private Sub AxVSPortAx1_OnRTS(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRTSEvent) Handles AxVSPortAx1.OnRTS
        ' update logs
        AddLog("RTS changed to " & IIf(e.rts, "ON", "OFF"))
    End Sub

    Private Sub AxVSPortAx1_OnRxChar(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRxCharEvent) Handles AxVSPortAx1.OnRxChar
        ' receive characters from the buffer
        Dim bytesRead As Long
        Dim readBytes() As Byte

        ' Reads as many bytes as the event reports; the array's length gives the real count used
        ' below.
        readBytes = AxVSPortAx1.ReadArray(e.count)
        bytesRead = UBound(readBytes) + 1

        ' Nothing was read, so the log, counter and redirect are skipped.
        If bytesRead = 0 Then
            Exit Sub
        End If

        AddLog(Convert.ToString(bytesRead) & " byte(s) read ")
        AddLogData(readBytes, bytesRead)
        RecvBytes = RecvBytes + bytesRead
        textRecv.Text = Convert.ToString(RecvBytes)

        ' Redirect virtual pair data (TX->RX, RX->TX)
        If Redirect Then
            ' Bytes the application wrote to port 1 are passed out through port 2, so the two
            ' ports act as the ends of one link.
            AxVSPortAx2.WriteArray(readBytes)
        End If
    End Sub

    ''' <summary>
    ''' Special characters and timeouts are only logged; they do not affect the settings label.
    ''' </summary>
    Private Sub AxVSPortAx1_OnSpecialChars(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnSpecialCharsEvent) Handles AxVSPortAx1.OnSpecialChars
        ' update logs
        Dim builder As New StringBuilder()

        builder.AppendFormat("Special chars changed to EOF:0x{0:X}, ERR:0x{1:X}, BRK:0x{2:X}, EVNT:0x{3:X}, XON:0x{4:X}, XOFF:0x{5:X}", _
                                e.eofChar, e.errorChar, e.breakChar, e.eventChar, e.xOnChar, e.xOffChar)
        AddLog(builder.ToString())
    End Sub

    Private Sub AxVSPortAx1_OnTimeouts(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnTimeoutsEvent) Handles AxVSPortAx1.OnTimeouts
        ' update logs
        Dim builder As New StringBuilder()

        builder.AppendFormat("Timeouts changed to RIT:0x{0:X}, RTTM:0x{1:X}, RTTC:0x{2:X}, WTTM:0x{3:X}, WTTC:0x{4:X}", _
                                e.readIntervalTimeout, e.readTotalTimeoutMultiplier, e.readTotalTimeoutConstant, _
                                e.writeTotalTimeoutMultiplier, e.writeTotalTimeoutConstant)
        AddLog(builder.ToString())
    End Sub

    Private Sub EditTerminal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EditTerminal.KeyPress
        ' send characters from the buffer
        If AxVSPortAx1.IsCreated Then
            Dim sendChar(0) As Byte
            ' A typed character goes out as one byte, and the count from WriteArray, not a fixed
            ' 1, is added to SentBytes.
            sendChar(0) = Convert.ToByte(e.KeyChar)
            SentBytes = SentBytes + AxVSPortAx1.WriteArray(sendChar)
            textSent.Text = Convert.ToString(SentBytes)
            AddLog("1 byte(s) sent " & Convert.ToChar(sendChar(0)))
        End If
    End Sub

    Private Sub chkStrict_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStrict.CheckedChanged
        ' set baudrate strict mode
        AxVSPortAx1.SetStrictBaudrate(chkStrict.Checked)
        AxVSPortAx2.SetStrictBaudrate(chkStrict.Checked)
    End Sub

    Private Sub chkBreak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBreak.CheckedChanged
        ' set safe break emulation mode
        AxVSPortAx1.SetBreak(chkBreak.Checked)
        AxVSPortAx2.SetBreak(chkBreak.Checked)
    End Sub


    '**********************************************************************************
    ' Handlers for virtual pair of ports
    '**********************************************************************************

    Private Sub AxVSPortAx2_OnRxChar(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRxCharEvent) Handles AxVSPortAx2.OnRxChar
        ' transmit received characters
        Dim readBytes() As Byte
        ' The reverse half of the pair link: bytes written to port 2 are sent out through port 1
        ' and counted as sent, not logged.
        readBytes = AxVSPortAx2.ReadArray(e.count)
        SentBytes = SentBytes + AxVSPortAx1.WriteArray(readBytes)
        textSent.Text = Convert.ToString(SentBytes)
    End Sub


    '**********************************************************************************


    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
                Handles MyBase.Closing
        ' delete virtual ports if they were not closed before program exit

        If AxVSPortAx1.IsOpened Or AxVSPortAx2.IsOpened Then
            If MessageBox.Show("Virtual Serial Port is still used by other application" & vbCrLf & _
                                "Do you want to exit anyway ?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If

        End If

        ' Both controls are deleted whether or not a port or pair was created.
        AxVSPortAx1.Delete()
        AxVSPortAx2.Delete()
    End Sub

    Private Sub AxVSPortAx1_OnBreak(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnBreakEvent) Handles AxVSPortAx1.OnBreak
        ' update logs
        AddLog("Break is " & IIf(e.bBreak, "ON", "OFF"))
    End Sub

    Private Sub AxVSPortAx1_OnRING(ByVal sender As System.Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRINGEvent) Handles AxVSPortAx1.OnRING
        ' update logs
        AddLog("RING changed to " & IIf(e.ring, "ON", "OFF"))
    End Sub

    ''' <summary>
    ''' Builds a "baud,parity,databits,stop[,flow]" label from port 1's properties. For example,
    ''' after "19200,E,7,2,X" it reads Parity 2 as ",E" and StopBits 2 as ",2", and handshake 0x1
    ''' with replace 0x43 as ",X", giving "Current port settings: 19200,E,7,2,X".
    ''' </summary>
    Private Sub BuildPortSettings()
        ' update port settings label
        If AxVSPortAx1.IsOpened Then
            Dim Parity As Integer
            Dim ControlHandShake As Object
            Dim FlowReplace As Object

            Dim SettingsStr As String
            SettingsStr = "Current port settings: " & AxVSPortAx1.Baudrate

            Parity = AxVSPortAx1.Parity
            ' Parity codes 0 to 4 map to N, O, E, M and S, the same table btnSetSettings uses; any
            ' other code adds no parity field.
            Select Case Parity
                Case 0
                    SettingsStr = SettingsStr & ",N"
                Case 1
                    SettingsStr = SettingsStr & ",O"
                Case 2
                    SettingsStr = SettingsStr & ",E"
                Case 3
                    SettingsStr = SettingsStr & ",M"
                Case 4
                    SettingsStr = SettingsStr & ",S"
            End Select
            SettingsStr = SettingsStr & "," & AxVSPortAx1.Databits
            ' StopBits 0 is shown as 1 and any other value as 2, matching the 0 or 2 that
            ' btnSetSettings writes.
            SettingsStr = SettingsStr & "," & IIf(AxVSPortAx1.StopBits = 0, 1, 2)

            ControlHandShake = AxVSPortAx1.ControlHandShake
            FlowReplace = AxVSPortAx1.FlowReplace
            ' The masks check for the exact handshake and replace values btnSetSettings writes for
            ' "X" and "P"; other values add no flow field.
            If (ControlHandShake And &H1) = &H1 And (FlowReplace And &H43) = &H43 Then
                SettingsStr = SettingsStr & ",X"
            ElseIf (ControlHandShake And &H1A) = &H1A And (FlowReplace And &H80) = &H80 And _
                    Not (FlowReplace And &H3) Then
                SettingsStr = SettingsStr & ",P"
            End If
            lbSettings.Text = SettingsStr
        Else
            lbSettings.Text = "Current port settings: closed"
        End If
    End Sub

    Private Sub LoadAccessList()
        Dim i As Object
        Dim Mask As String
        Dim bAllow As Boolean

        ' Entries are added in index order, so a ListBox position is also the mask index that
        ' btnDelMask passes to DeleteAccessMask.
        ListBox1.Items.Clear()
        For i = 0 To AxVSPortAx1.AccessMaskCount - 1
            ' Mask and bAllow are filled by the call for entry i.
            AxVSPortAx1.GetAccessMask(i, Mask, bAllow)
            ListBox1.Items.Add(Mask & IIf(bAllow, "(Allow)", "(Deny)"))
        Next i
    End Sub

    Private Sub btnAddmask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddmask.Click
        ' add access mask
        AxVSPortAx1.AppendAccessMask(tbMask.Text, cmbAllow.SelectedIndex)
        ' The list is reloaded from the control after each change instead of being edited in
        ' place.
        LoadAccessList()
    End Sub

    Private Sub btnDelMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelMask.Click
        ' delete access mask
        AxVSPortAx1.DeleteAccessMask(ListBox1.SelectedIndex)
        LoadAccessList()
    End Sub

    ''' <summary>
    ''' Parses "baud,parity,databits,stop[,flow]", e.g. "19200,E,7,2,X". The first three commas are
    ''' required; text with fewer changes nothing.
    ''' </summary>
    Private Sub btnSetSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetSettings.Click
        ' Split gives one more element than there are commas, so UBound below 3 means fewer than
        ' three commas.
        If UBound(Split(tbSettings.Text, ",")) < 3 Then
            Exit Sub
        End If
        Dim st, pos1, pos2

        ' Each field runs from pos2 to the next comma. For "19200,E,7,2,X" the commas sit at 6, 8,
        ' 10 and 12, giving "19200", "E", "7", "2" and then "X".
        pos1 = InStr(1, tbSettings.Text, ",", CompareMethod.Text)
        st = Mid(tbSettings.Text, 1, pos1 - 1)
        AxVSPortAx1.Baudrate = st

        pos2 = pos1 + 1
        pos1 = InStr(pos2, tbSettings.Text, ",", CompareMethod.Text)
        st = Mid(tbSettings.Text, pos2, pos1 - pos2)
        ' A letter other than N, O, E, M or S leaves the parity unchanged.
        Select Case st
            Case "N"
                AxVSPortAx1.Parity = 0
            Case "O"
                AxVSPortAx1.Parity = 1
            Case "E"
                AxVSPortAx1.Parity = 2
            Case "M"
                AxVSPortAx1.Parity = 3
            Case "S"
                AxVSPortAx1.Parity = 4
        End Select

        pos2 = pos1 + 1
        pos1 = InStr(pos2, tbSettings.Text, ",", CompareMethod.Text)
        st = Mid(tbSettings.Text, pos2, pos1 - pos2)
        AxVSPortAx1.Databits = st

        pos2 = pos1 + 1
        pos1 = InStr(pos2, tbSettings.Text, ",", CompareMethod.Text)
        ' A fourth comma means a flow field follows the stop bits; without it, as in "9600,N,8,1",
        ' InStr returns 0 and the Else branch takes the rest of the text, "1", as the stop bits.
        If pos1 <> 0 Then
            st = Mid(tbSettings.Text, pos2, pos1 - pos2)
            ' A stop field of 1 sets StopBits 0; any other value sets 2.
            AxVSPortAx1.StopBits = IIf(st = 1, 0, 2)

            pos2 = pos1 + 1
            st = Mid(tbSettings.Text, pos2)
            Select Case st
                Case "P"
                    AxVSPortAx1.ControlHandShake = &H1A
                    AxVSPortAx1.FlowReplace = &H80
                Case "X"
                    AxVSPortAx1.ControlHandShake = &H1
                    AxVSPortAx1.FlowReplace = &H43
                ' Any flow text other than P or X, empty text included, gets the same values as
                ' having no flow field.
                Case Else
                    AxVSPortAx1.ControlHandShake = &H1
                    AxVSPortAx1.FlowReplace = &H40
            End Select
        Else

            st = Mid(tbSettings.Text, pos2)
            AxVSPortAx1.StopBits = IIf(st = 1, 0, 2)
            AxVSPortAx1.ControlHandShake = &H1
            AxVSPortAx1.FlowReplace = &H40
        End If

        ' The label is only rebuilt from the port properties while the port is open; otherwise it
        ' shows closed.
        BuildPortSettings()
    End Sub

End Class
