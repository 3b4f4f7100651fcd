' Part of the stand-in for the virtual serial port control (see AxVSPortAx.vb): the application at
' the other end of a port, the program that opens it. Each call fires its event on the control
' that holds the port, on the caller's thread.

Public Class PortClient
    Private ReadOnly mName As String
    Private ReadOnly mAppPath As String
    Private mPort As VirtualPort

    Public Sub New(ByVal PortName As String, ByVal AppPath As String)
        mName = PortName
        mAppPath = AppPath
    End Sub

    ''' <summary>
    ''' False when there is no such port, it is open already, or the access list refuses this
    ''' application: the first mask its path matches (VB Like) decides, and no match lets it in.
    ''' </summary>
    Public Function Open() As Boolean
        Dim Port As VirtualPort = Nothing
        If Not VirtualPort.Bus.TryGetValue(mName, Port) OrElse Port.AppPath <> "" Then
            Return False
        End If
        For Each Mask As KeyValuePair(Of String, Boolean) In Port.Masks
            If mAppPath Like Mask.Key Then
                If Not Mask.Value Then Return False
                Exit For
            End If
        Next
        Port.AppPath = mAppPath
        mPort = Port
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnOpenCloseEvent With {.opened = True})
        Return True
    End Function

    Public Sub Close()
        mPort.AppPath = ""
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnOpenCloseEvent With {.opened = False})
        mPort = Nothing
    End Sub

    Public Sub Write(ByVal Data() As Byte)
        For Each b As Byte In Data
            mPort.ToControl.Enqueue(b)
        Next
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnRxCharEvent With {.count = mPort.ToControl.Count})
    End Sub

    ''' <summary>
    ''' All that the control wrote since the last Read.
    ''' </summary>
    Public Function Read() As Byte()
        Dim Data() As Byte = mPort.ToApp.ToArray()
        mPort.ToApp.Clear()
        Return Data
    End Function

    Public Sub SetBaudRate(ByVal Baudrate As Integer)
        mPort.Baudrate = Baudrate
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnBaudRateEvent With {.baudrate = Baudrate})
    End Sub

    Public Sub SetLineControl(ByVal StopBits As Integer, ByVal Parity As Integer, ByVal WordLength As Integer)
        mPort.StopBits = StopBits
        mPort.Parity = Parity
        mPort.Databits = WordLength
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnLineControlEvent With _
                           {.stopBits = StopBits, .parity = Parity, .wordLength = WordLength})
    End Sub

    Public Sub SetHandflow(ByVal ControlHandShake As Integer, ByVal FlowReplace As Integer, _
                           ByVal XOnLimit As Integer, ByVal XOffLimit As Integer)
        mPort.ControlHandShake = ControlHandShake
        mPort.FlowReplace = FlowReplace
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnHandflowEvent With _
                           {.controlHandShake = ControlHandShake, .flowReplace = FlowReplace, _
                            .xOnLimit = XOnLimit, .xOffLimit = XOffLimit})
    End Sub

    Public Sub SetSpecialChars(ByVal EofChar As Byte, ByVal ErrorChar As Byte, ByVal BreakChar As Byte, _
                               ByVal EventChar As Byte, ByVal XOnChar As Byte, ByVal XOffChar As Byte)
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnSpecialCharsEvent With _
                           {.eofChar = EofChar, .errorChar = ErrorChar, .breakChar = BreakChar, _
                            .eventChar = EventChar, .xOnChar = XOnChar, .xOffChar = XOffChar})
    End Sub

    Public Sub SetTimeouts(ByVal ReadInterval As Integer, ByVal ReadMultiplier As Integer, ByVal ReadConstant As Integer, _
                           ByVal WriteMultiplier As Integer, ByVal WriteConstant As Integer)
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnTimeoutsEvent With _
                           {.readIntervalTimeout = ReadInterval, .readTotalTimeoutMultiplier = ReadMultiplier, _
                            .readTotalTimeoutConstant = ReadConstant, .writeTotalTimeoutMultiplier = WriteMultiplier, _
                            .writeTotalTimeoutConstant = WriteConstant})
    End Sub

    Public Sub SetDTR(ByVal Value As Boolean)
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnDTREvent With {.dtr = Value})
    End Sub

    Public Sub SetRTS(ByVal Value As Boolean)
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnRTSEvent With {.rts = Value})
    End Sub

    Public Sub SetBreak(ByVal Value As Boolean)
        mPort.Owner?.Raise(New _IVSPortAxEvents_OnBreakEvent With {.bBreak = Value})
    End Sub

    Public ReadOnly Property CTS As Boolean
        Get
            Return mPort.Cts
        End Get
    End Property

    Public ReadOnly Property DSR As Boolean
        Get
            Return mPort.Dsr
        End Get
    End Property

    Public ReadOnly Property DCD As Boolean
        Get
            Return mPort.Dcd
        End Get
    End Property

    Public ReadOnly Property RING As Boolean
        Get
            Return mPort.Ring
        End Get
    End Property
End Class
