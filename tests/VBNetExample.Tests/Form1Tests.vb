Imports System.IO
Imports System.Reflection
Imports System.Text
Imports AxVSPortLib

''' <summary>
''' Each test drives Form1 as the program shows it, with PortClient as the other application on the
''' port. The port bus is shared by the whole process, so each test leaves no port behind.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The path this fake application reports when it opens a port; LogsPortEvents expects it in
    ''' the log, and under VB Like it matches the mask "C:\*.*" that KeepsAccessList sees first in
    ''' the list.
    ''' </summary>
    Private Const AppPath As String = "C:\Tools\term.exe"
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test and calls Dispose after it, so every
    ''' test gets its own window.
    ''' </summary>
    Private ReadOnly f As New VBNetExample.Form1()
    ''' <summary>
    ''' A Windows Forms timer, whose Tick arrives through the message loop; a modal dialog runs its
    ''' own loop, so the timer still fires while the Click that opened the dialog is blocked.
    ''' </summary>
    Private Answerer As Timer
    ' What the last answered dialog said.
    Private Said As String

    Public Sub New()
        ' Showing the window creates its handles and runs its start-up code, so the controls and
        ' the first log line exist before any test step.
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing also stops a timer whose dialog never appeared, so it cannot answer a dialog
        ' in a later test.
        If Answerer IsNot Nothing Then Answerer.Dispose()
    End Sub

    ''' <summary>
    ''' Searches nested containers too; with no control of that name, the (0) index throws and the
    ''' test fails there.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    Private Sub Click(ByVal Name As String)
        ' PerformClick runs the handler on this thread, so a modal dialog it shows must be
        ' answered by a timer armed beforehand.
        Find(Of Button)(Name).PerformClick()
    End Sub

    Private Function Shown(ByVal Name As String) As String
        Return Find(Of Control)(Name).Text
    End Function

    ''' <summary>
    ''' Answers the next dialog as a user would: types Path into its file name box when given, then
    ''' presses the button with this caption.
    ''' </summary>
    Private Sub AnswerNextDialog(ByVal Caption As String, Optional ByVal Path As String = Nothing)
        ' Cleared so that a dialog which never shows leaves Nothing, and the assertion fails
        ' instead of matching an older message.
        Said = Nothing
        Answerer = New Timer With {.Interval = 50}
        AddHandler Answerer.Tick, _
            Sub()
                ' The test window is shown modeless, so the one modal form is the dialog.
                Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal)
                If d Is Nothing Then Exit Sub
                ' Stopped before the buttons are pressed so that a later tick cannot answer a
                ' second dialog as well.
                Answerer.Stop()
                ' Mono's message box keeps its text in this field.
                Dim Message As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' Without that field, the form's own Text is used, which on other implementations
                ' is the caption.
                Said = If(Message Is Nothing, d.Text, CStr(Message.GetValue(d)))
                If Path IsNot Nothing Then
                    ' In the file dialog, the file name box is the editable combo box (DropDown
                    ' style).
                    d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                End If
                ' First throws when no button has this caption.
                d.Controls.OfType(Of Button)().First(Function(b) b.Text = Caption).PerformClick()
            End Sub
        Answerer.Start()
    End Sub

    Private Function OpenApp(ByVal Port As String, Optional ByVal Path As String = AppPath) As PortClient
        Dim App As New PortClient(Port, Path)
        ' Fails the test when the port is missing, already open, or its access list refuses Path.
        Assert.True(App.Open())
        Return App
    End Function

    Private Shared Function Bytes(ByVal s As String) As Byte()
        Return Encoding.ASCII.GetBytes(s)
    End Function

    '**********************************************************************************

    <Fact> Public Sub StartsAndCreatesAndDeletesSinglePort()
        Assert.Contains("Port1 activity log...", Shown("EditLog"))
        Click("btnCreatePort")
        Assert.Contains("Create port COM6", Shown("EditLog"))
        ' With a single port created, the pair and reset-bus buttons are disabled, since those
        ' actions are refused while a control holds a port.
        Assert.Equal("Delete port", Shown("btnCreatePort"))
        Assert.False(Find(Of Button)("btnCreatePair").Enabled)
        Assert.False(Find(Of Button)("btnResetBus").Enabled)

        Dim App As PortClient = OpenApp("COM6")
        ' Armed before the click, because the message box blocks the click until answered.
        AnswerNextDialog("OK")
        Click("btnCreatePort")
        Assert.Equal("Port cannot be deleted: the ports is open.", Said)
        Assert.Equal("Delete port", Shown("btnCreatePort"))
        ' The port can be deleted only after the application closes it.
        App.Close()

        Click("btnCreatePort")
        Assert.Contains("Delete port COM6", Shown("EditLog"))
        Assert.Equal("Create port", Shown("btnCreatePort"))
        Assert.True(Find(Of Button)("btnCreatePair").Enabled)
        Assert.True(Find(Of Button)("btnResetBus").Enabled)
        ' Open failing shows that COM6 is gone from the bus, not just released.
        Assert.False(New PortClient("COM6", AppPath).Open())
        f.Close()
    End Sub

    <Fact> Public Sub PairPassesDataBothWays()
        Click("btnCreatePair")
        Assert.Equal("Delete pair", Shown("btnCreatePair"))
        Dim App6 As PortClient = OpenApp("COM6")
        Dim App7 As PortClient = OpenApp("COM7")

        ' Events fire on the writing thread, so by the time Write returns, the window has read
        ' COM6 and passed the bytes on to COM7, and Read sees them at once.
        App6.Write(Bytes("abc"))
        Assert.Equal("abc", Encoding.ASCII.GetString(App7.Read()))
        Assert.Contains("3 byte(s) read", Shown("EditLog"))
        Assert.Equal("3", Shown("textRecv"))
        App7.Write(Bytes("xy"))
        Assert.Equal("xy", Encoding.ASCII.GetString(App6.Read()))
        Assert.Equal("2", Shown("textSent"))

        App6.Close()
        App7.Close()
        Click("btnCreatePair")
        Assert.Contains("Delete pair COM6<->COM7", Shown("EditLog"))

        ' Two ports with the same name cannot both be on the bus, so pair creation fails; 638 then
        ' shows that no half-made COM6 was left behind.
        Find(Of TextBox)("strPort2").Text = "COM6"
        AnswerNextDialog("OK")
        Click("btnCreatePair")
        Assert.Equal("Cannot create pair", Said)
        Assert.Equal("Create pair", Shown("btnCreatePair"))
        Assert.False(New PortClient("COM6", AppPath).Open())
        f.Close()
    End Sub

    <Fact> Public Sub ResetsBus()
        Click("btnResetBus")
        Assert.Contains("Reset bus", Shown("EditLog"))
        f.Close()
    End Sub

    <Fact> Public Sub SendsFileInBlocks()
        ' 300 bytes; i Mod 256 keeps each value within a Byte, so index 299 holds 43 rather than
        ' overflowing CByte.
        Dim Data(299) As Byte
        For i As Integer = 0 To Data.Length - 1
            Data(i) = CByte(i Mod 256)
        Next
        ' Kept beside the tests, a folder that stays: Mono's file dialog opens in the last one, and
        ' can hang making thumbnails of images there (as in the temp folder), or fail when it is gone.
        Dim Path As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SendsFileInBlocks.bin")
        File.WriteAllBytes(Path, Data)
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")

        ' The file dialog's open button; Path is typed into its name box first.
        AnswerNextDialog("Open", Path)
        Click("btnSendFile")
        ' Read returns everything written since the last Read, so equal arrays mean every block
        ' arrived, in order.
        Assert.Equal(Data, App.Read())
        Assert.Equal("300", Shown("textSent"))

        ' A block length of 0 sends nothing, and the window goes on.
        Find(Of TextBox)("textLen").Text = "0"
        AnswerNextDialog("Open", Path)
        Click("btnSendFile")
        ' With nothing sent, the sent counter keeps the 300 from the first file.
        Assert.Empty(App.Read())
        Assert.Equal("300", Shown("textSent"))

        App.Close()
        f.Close()
        ' Deleted only after the window is closed, so no dialog still holds it.
        File.Delete(Path)
    End Sub

    <Fact> Public Sub TerminalSendsTypedKey()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        ' The window procedure gets the typed character as WM_CHAR, as from the keyboard.
        Dim Box As TextBox = Find(Of TextBox)("EditTerminal")
        ' WndProc is protected, so it is called through reflection; wParam carries the character
        ' code and lParam is unused.
        Dim Key As Message = Message.Create(Box.Handle, &H102, New IntPtr(AscW("k"c)), IntPtr.Zero)
        GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, New Object() {Key})
        Assert.Equal("k", Encoding.ASCII.GetString(App.Read()))
        Assert.Contains("1 byte(s) sent k", Shown("EditLog"))
        App.Close()
        f.Close()
    End Sub

    <Fact> Public Sub ReceivesOnSinglePort()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        App.Write(Bytes("hello"))
        Assert.Equal("hello", Shown("EditTerminal"))
        Assert.Contains("5 byte(s) read", Shown("EditLog"))
        Assert.Equal("5", Shown("textRecv"))
        App.Close()
        f.Close()
    End Sub

    <Fact> Public Sub DrivesModemLines()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        ' CTS starts on, so the first click turns it off, and the button then offers to turn it
        ' on.
        Click("btnCts")
        Assert.False(App.CTS)
        Assert.Equal("Set CTS ON", Shown("btnCts"))
        Click("btnDsr")
        Click("btnDcd")
        ' Or on Booleans is true if either line is still on, so both must be off.
        Assert.False(App.DSR Or App.DCD)
        Click("btnRi")
        ' RING starts off, so one click turns it on and logs the change.
        Assert.True(App.RING)
        Assert.Contains("RING changed to ON", Shown("EditLog"))
        Assert.Equal("Set RING OFF", Shown("btnRi"))
        App.Close()
        f.Close()
    End Sub

    <Fact> Public Sub LogsPortEvents()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        Assert.Contains("Virtual Serial Port COM6 opened", Shown("EditLog"))
        Assert.Contains("Application: " & AppPath, Shown("EditLog"))

        ' The port's default line settings show as N,8,1 in the label.
        App.SetBaudRate(19200)
        Assert.Contains("BaudRate changed to 19200", Shown("EditLog"))
        Assert.Equal("Current port settings: 19200,N,8,1", Shown("lbSettings"))
        ' Stop bits 2, parity 1 and word length 7 appear in the label at 731 as O,7,2, and the
        ' handflow call at 729 adds the trailing X.
        App.SetLineControl(2, 1, 7)
        Assert.Contains("Line control changed to StpBts:0x2, Prty:0x1, WrdLen:0x7", Shown("EditLog"))
        App.SetHandflow(&H1, &H43, &H800, &H200)
        Assert.Contains("Flow control changed to CHSh:0x1, FR:0x43, XOnL:0x800, XOffL:0x200", Shown("EditLog"))
        Assert.Equal("Current port settings: 19200,O,7,2,X", Shown("lbSettings"))
        App.SetSpecialChars(&H1A, &H3F, 0, &HD, &H11, &H13)
        ' Values are logged in hex without padding, so 0 shows as 0x0 and &HD as 0xD.
        Assert.Contains("Special chars changed to EOF:0x1A, ERR:0x3F, BRK:0x0, EVNT:0xD, XON:0x11, XOFF:0x13", Shown("EditLog"))
        App.SetTimeouts(1, 2, 3, 4, 5)
        Assert.Contains("Timeouts changed to RIT:0x1, RTTM:0x2, RTTC:0x3, WTTM:0x4, WTTC:0x5", Shown("EditLog"))
        App.SetDTR(True)
        Assert.Contains("DTR changed to ON", Shown("EditLog"))
        App.SetRTS(False)
        Assert.Contains("RTS changed to OFF", Shown("EditLog"))
        App.SetBreak(True)
        Assert.Contains("Break is ON", Shown("EditLog"))

        App.Close()
        ' Closing raises the open/close event with opened False, which the window logs.
        Assert.Contains("Virtual Serial Port COM6 closed", Shown("EditLog"))
        f.Close()
    End Sub

    <Fact> Public Sub SetsSettingsFromText()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        ' Each text must come back in the label unchanged; the last one is the expected value in
        ' the next loop.
        For Each Settings As String In New String() {"19200,E,7,2,X", "9600,N,8,1", "4800,O,8,1,P"}
            Find(Of TextBox)("tbSettings").Text = Settings
            Click("btnSetSettings")
            Assert.Equal("Current port settings: " & Settings, Shown("lbSettings"))
        Next
        ' Text with fewer than three commas changes nothing.
        For Each Settings As String In New String() {"", "19200"}
            Find(Of TextBox)("tbSettings").Text = Settings
            Click("btnSetSettings")
            Assert.Equal("Current port settings: 4800,O,8,1,P", Shown("lbSettings"))
        Next
        App.Close()
        f.Close()
    End Sub

    <Fact> Public Sub KeepsAccessList()
        Click("btnCreatePort")
        ' The first click adds the mask box's starting text with Allow, which gives the
        ' "C:\*.*(Allow)" entry checked at 773.
        Click("btnAddmask")
        Find(Of TextBox)("tbMask").Text = "D:\*"
        Find(Of ComboBox)("cmbAllow").SelectedIndex = 0
        Click("btnAddmask")
        Dim List As ListBox = Find(Of ListBox)("ListBox1")
        Assert.Equal(New Object() {"C:\*.*(Allow)", "D:\*(Deny)"}, List.Items.Cast(Of Object)().ToArray())
        ' "C:\*.*" does not match this D: path, "D:\*" does, and the first matching mask decides,
        ' here with Deny.
        Assert.False(New PortClient("COM6", "D:\Games\game.exe").Open())

        ' With nothing selected, the index is -1, and the list and the port's masks stay
        ' unchanged.
        List.SelectedIndex = -1
        Click("btnDelMask")
        Assert.Equal(2, List.Items.Count)
        List.SelectedIndex = 1
        Click("btnDelMask")
        Assert.Equal(New Object() {"C:\*.*(Allow)"}, List.Items.Cast(Of Object)().ToArray())
        ' With the deny mask removed, no mask matches the D: path, and no match lets the
        ' application open the port.
        OpenApp("COM6", "D:\Games\game.exe").Close()
        f.Close()
    End Sub

    <Fact> Public Sub AsksBeforeClosingWhilePortIsOpen()
        Click("btnCreatePort")
        Dim App As PortClient = OpenApp("COM6")
        AnswerNextDialog("No")
        ' Answering No cancels the close, so the window stays and still holds the port.
        f.Close()
        Assert.False(f.IsDisposed)
        Assert.Equal("Delete port", Shown("btnCreatePort"))
        AnswerNextDialog("Yes")
        f.Close()
        Assert.True(f.IsDisposed)
        ' The closed window no longer owns the port, so this Close clears the application path
        ' without raising any event.
        App.Close()

        ' The port the closed window left is taken up again under its name.
        Dim Again As New VBNetExample.Form1()
        Again.Show()
        CType(Again.Controls.Find("btnCreatePort", True)(0), Button).PerformClick()
        Assert.Contains("Create port COM6", Again.Controls.Find("EditLog", True)(0).Text)
        Again.Close()
        ' Open failing shows that closing Again removed COM6, so this test leaves the shared bus
        ' empty.
        Assert.False(New PortClient("COM6", AppPath).Open())
    End Sub
End Class
