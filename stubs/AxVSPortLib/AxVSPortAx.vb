' Stand-in for the virtual serial port control (an ActiveX wrapper over a kernel driver, which this
' machine cannot have). Ports live on one bus per process; PortClient is the application that opens
' one. It keeps the members that Form1 and its designer call, and no more.

''' <summary>
''' A port on the bus, by its Name. Owner is the control that holds it; AppPath is the application
''' that has it open, "" when none.
''' </summary>
Friend Class VirtualPort
    Friend Shared ReadOnly Bus As New Dictionary(Of String, VirtualPort)

    Friend Name As String
    Friend Owner As AxVSPortAx
    Friend AppPath As String = ""
    Friend Baudrate As Integer = 9600
    Friend Parity As Integer = 0
    Friend Databits As Integer = 8
    Friend StopBits As Integer = 0
    Friend ControlHandShake As Integer = &H1
    Friend FlowReplace As Integer = &H40
    Friend Cts As Boolean = True
    Friend Dsr As Boolean = True
    Friend Dcd As Boolean = True
    Friend Ring As Boolean = False
    ' Access masks in list order, each with its allow flag.
    Friend ReadOnly Masks As New List(Of KeyValuePair(Of String, Boolean))
    ' Bytes the application wrote (read by the control) and the control wrote (read by the application).
    Friend ReadOnly ToControl As New Queue(Of Byte)
    Friend ReadOnly ToApp As New Queue(Of Byte)
End Class

Public Class AxVSPortAx
    Inherits System.Windows.Forms.Control
    Implements System.ComponentModel.ISupportInitialize

    Private mPort As VirtualPort
    ' Kept for the device, which would apply them to the lines and the data flow.
    Private mWiring() As Integer
    Private mStrictBaudrate As Boolean
    Private mBreak As Boolean

    Public Event OnOpenClose(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnOpenCloseEvent)
    Public Event OnRxChar(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnRxCharEvent)
    Public Event OnBaudRate(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnBaudRateEvent)
    Public Event OnLineControl(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnLineControlEvent)
    Public Event OnHandflow(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnHandflowEvent)
    Public Event OnSpecialChars(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnSpecialCharsEvent)
    Public Event OnTimeouts(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnTimeoutsEvent)
    Public Event OnDTR(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnDTREvent)
    Public Event OnRTS(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnRTSEvent)
    Public Event OnBreak(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnBreakEvent)
    Public Event OnRING(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnRINGEvent)

    ''' <summary>
    ''' No state is persisted; the designer assigns Nothing.
    ''' </summary>
    Public Property OcxState As System.Windows.Forms.AxHost.State

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' A port that was not deleted stays on the bus, held by no control, until Attach or ResetBus.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If mPort IsNot Nothing Then
            mPort.Owner = Nothing
            mPort = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    '**********************************************************************************

    Public Function CreatePort(ByVal Name As String) As Boolean
        If Name = "" OrElse mPort IsNot Nothing OrElse VirtualPort.Bus.ContainsKey(Name) Then
            Return False
        End If
        mPort = New VirtualPort With {.Name = Name, .Owner = Me}
        VirtualPort.Bus.Add(Name, mPort)
        Return True
    End Function

    ''' <summary>
    ''' Binds to a port on the bus that no other control holds. True also for the port this
    ''' control holds already.
    ''' </summary>
    Public Function Attach(ByVal Name As String) As Boolean
        Dim Port As VirtualPort = Nothing
        If Not VirtualPort.Bus.TryGetValue(Name, Port) Then
            Return False
        End If
        If mPort Is Nothing And Port.Owner Is Nothing Then
            Port.Owner = Me
            mPort = Port
        End If
        Return mPort Is Port
    End Function

    Public Function Delete() As Boolean
        If mPort Is Nothing OrElse mPort.AppPath <> "" Then
            Return False
        End If
        VirtualPort.Bus.Remove(mPort.Name)
        mPort = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Clears the ports that no control holds. Refused while any control holds one.
    ''' </summary>
    Public Function ResetBus() As Boolean
        If VirtualPort.Bus.Values.Any(Function(p) p.Owner IsNot Nothing) Then
            Return False
        End If
        VirtualPort.Bus.Clear()
        Return True
    End Function

    Public ReadOnly Property IsCreated As Boolean
        Get
            Return mPort IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsOpened As Boolean
        Get
            Return PortOpenAppPath <> ""
        End Get
    End Property

    Public ReadOnly Property PortOpenAppPath As String
        Get
            Return If(mPort Is Nothing, "", mPort.AppPath)
        End Get
    End Property

    ''' <summary>
    ''' Hands the bytes to the application that has the port open; returns how many it took.
    ''' </summary>
    Public Function WriteArray(ByVal Buf() As Byte) As Integer
        If Not IsOpened Then
            Return 0
        End If
        For Each b As Byte In Buf
            mPort.ToApp.Enqueue(b)
        Next
        Return Buf.Length
    End Function

    ''' <summary>
    ''' Up to Count of the bytes the application wrote; an empty array when there are none.
    ''' </summary>
    Public Function ReadArray(ByVal Count As Integer) As Byte()
        If mPort Is Nothing Then
            Return New Byte() {}
        End If
        Dim Buf(Math.Min(Count, mPort.ToControl.Count) - 1) As Byte
        For i As Integer = 0 To Buf.Length - 1
            Buf(i) = mPort.ToControl.Dequeue()
        Next
        Return Buf
    End Function

    Public Property Baudrate As Integer
        Get
            Return mPort.Baudrate
        End Get
        Set(ByVal Value As Integer)
            mPort.Baudrate = Value
        End Set
    End Property

    Public Property Parity As Integer
        Get
            Return mPort.Parity
        End Get
        Set(ByVal Value As Integer)
            mPort.Parity = Value
        End Set
    End Property

    Public Property Databits As Integer
        Get
            Return mPort.Databits
        End Get
        Set(ByVal Value As Integer)
            mPort.Databits = Value
        End Set
    End Property

    Public Property StopBits As Integer
        Get
            Return mPort.StopBits
        End Get
        Set(ByVal Value As Integer)
            mPort.StopBits = Value
        End Set
    End Property

    Public Property ControlHandShake As Integer
        Get
            Return mPort.ControlHandShake
        End Get
        Set(ByVal Value As Integer)
            mPort.ControlHandShake = Value
        End Set
    End Property

    Public Property FlowReplace As Integer
        Get
            Return mPort.FlowReplace
        End Get
        Set(ByVal Value As Integer)
            mPort.FlowReplace = Value
        End Set
    End Property

    Public Sub SetCTS(ByVal Value As Boolean)
        mPort.Cts = Value
    End Sub

    Public Sub SetDSR(ByVal Value As Boolean)
        mPort.Dsr = Value
    End Sub

    Public Sub SetDCD(ByVal Value As Boolean)
        mPort.Dcd = Value
    End Sub

    Public Sub SetRING(ByVal Value As Boolean)
        If mPort.Ring <> Value Then
            mPort.Ring = Value
            RaiseEvent OnRING(Me, New _IVSPortAxEvents_OnRINGEvent With {.ring = Value})
        End If
    End Sub

    Public Sub SetWiring(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
        mWiring = New Integer() {a, b, c, d}
    End Sub

    Public Sub SetStrictBaudrate(ByVal Value As Boolean)
        mStrictBaudrate = Value
    End Sub

    Public Sub SetBreak(ByVal Value As Boolean)
        mBreak = Value
    End Sub

    '**********************************************************************************

    Public ReadOnly Property AccessMaskCount As Integer
        Get
            Return If(mPort Is Nothing, 0, mPort.Masks.Count)
        End Get
    End Property

    Public Sub GetAccessMask(ByVal Index As Integer, ByRef Mask As String, ByRef Allow As Boolean)
        Mask = mPort.Masks(Index).Key
        Allow = mPort.Masks(Index).Value
    End Sub

    Public Sub AppendAccessMask(ByVal Mask As String, ByVal Allow As Boolean)
        mPort.Masks.Add(New KeyValuePair(Of String, Boolean)(Mask, Allow))
    End Sub

    ''' <summary>
    ''' An index out of range, such as -1 with nothing selected, changes nothing.
    ''' </summary>
    Public Sub DeleteAccessMask(ByVal Index As Integer)
        If Index >= 0 And Index < mPort.Masks.Count Then
            mPort.Masks.RemoveAt(Index)
        End If
    End Sub

    '**********************************************************************************
    ' Raised for the application side (PortClient), on its thread.

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnOpenCloseEvent)
        RaiseEvent OnOpenClose(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnRxCharEvent)
        RaiseEvent OnRxChar(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnBaudRateEvent)
        RaiseEvent OnBaudRate(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnLineControlEvent)
        RaiseEvent OnLineControl(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnHandflowEvent)
        RaiseEvent OnHandflow(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnSpecialCharsEvent)
        RaiseEvent OnSpecialChars(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnTimeoutsEvent)
        RaiseEvent OnTimeouts(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnDTREvent)
        RaiseEvent OnDTR(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnRTSEvent)
        RaiseEvent OnRTS(Me, e)
    End Sub

    Friend Sub Raise(ByVal e As _IVSPortAxEvents_OnBreakEvent)
        RaiseEvent OnBreak(Me, e)
    End Sub

End Class
