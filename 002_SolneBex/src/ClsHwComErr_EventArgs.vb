Public Class ClsHwComErr_EventArgs
    Inherits EventArgs

    Public err As enCmdErr
    ''' <summary>
    ''' Any code is stored as is; only zero, a NAK from the ECU, is named.
    ''' </summary>
    Public Sub New(ByVal er As UInt32)
        err = er
    End Sub
    Enum enCmdErr As UInt32
        CMDERR_NAK = 0 'Fault: Warning or Error message from ECU
    End Enum
End Class
