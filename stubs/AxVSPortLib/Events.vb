' Stand-in event arguments of the virtual serial port control (see AxVSPortAx.vb). The field names
' are the ones Form1 reads.

Public Class _IVSPortAxEvents_OnOpenCloseEvent
    Public opened As Boolean
End Class

Public Class _IVSPortAxEvents_OnRxCharEvent
    Public count As Integer
End Class

Public Class _IVSPortAxEvents_OnBaudRateEvent
    Public baudrate As Integer
End Class

Public Class _IVSPortAxEvents_OnLineControlEvent
    Public stopBits As Integer
    Public parity As Integer
    Public wordLength As Integer
End Class

Public Class _IVSPortAxEvents_OnHandflowEvent
    Public controlHandShake As Integer
    Public flowReplace As Integer
    Public xOnLimit As Integer
    Public xOffLimit As Integer
End Class

Public Class _IVSPortAxEvents_OnSpecialCharsEvent
    Public eofChar As Byte
    Public errorChar As Byte
    Public breakChar As Byte
    Public eventChar As Byte
    Public xOnChar As Byte
    Public xOffChar As Byte
End Class

Public Class _IVSPortAxEvents_OnTimeoutsEvent
    Public readIntervalTimeout As Integer
    Public readTotalTimeoutMultiplier As Integer
    Public readTotalTimeoutConstant As Integer
    Public writeTotalTimeoutMultiplier As Integer
    Public writeTotalTimeoutConstant As Integer
End Class

Public Class _IVSPortAxEvents_OnDTREvent
    Public dtr As Boolean
End Class

Public Class _IVSPortAxEvents_OnRTSEvent
    Public rts As Boolean
End Class

Public Class _IVSPortAxEvents_OnBreakEvent
    Public bBreak As Boolean
End Class

Public Class _IVSPortAxEvents_OnRINGEvent
    Public ring As Boolean
End Class
