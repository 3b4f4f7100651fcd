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

    Private Const AppPath As String = "C:\Tools\term.exe"
    Private ReadOnly f As New VBNetExample.Form1()
    Private Answerer As Timer
    ' What the last answered dialog said.
    Private Said As String

    Public Sub New()
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Answerer IsNot Nothing Then Answerer.Dispose()
    End Sub

    Private Function Find(Of T As Control)(ByVal Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    Private Sub Click(ByVal Name As String)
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
        Said = Nothing
        Answerer = New Timer With {.Interval = 50}
        AddHandler Answerer.Tick, _
            Sub()
                Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal)
                If d Is Nothing Then Exit Sub
                Answerer.Stop()
                ' Mono's message box keeps its text in this field.
                Dim Message As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Said = If(Message Is Nothing, d.Text, CStr(Message.GetValue(d)))
                If Path IsNot Nothing Then
                    d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                End If
                d.Controls.OfType(Of Button)().First(Function(b) b.Text = Caption).PerformClick()
            End Sub
        Answerer.Start()
    End Sub

    Private Function OpenApp(ByVal Port As String, Optional ByVal Path As String = AppPath) As PortClient
        Dim App As New PortClient(Port, Path)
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
        Assert.Equal("Delete port", Shown("btnCreatePort"))
        Assert.False(Find(Of Button)("btnCreatePair").Enabled)
        Assert.False(Find(Of Button)("btnResetBus").Enabled)

        Dim App As PortClient = OpenApp("COM6")
        AnswerNextDialog("OK")
        Click("btnCreatePort")
        Assert.Equal("Port cannot be deleted: the ports is open.", Said)
        Assert.Equal("Delete port", Shown("btnCreatePort"))
        App.Close()

        Click("btnCreatePort")
        Assert.Contains("Delete port COM6", Shown("EditLog"))
        Assert.Equal("Create port", Shown("btnCreatePort"))
        Assert.True(Find(Of Button)("btnCreatePair").Enabled)
        Assert.True(Find(Of Button)("btnResetBus").Enabled)
        Assert.False(New PortClient("COM6", AppPath).Open())
        f.Close()
    End Sub
End Class
