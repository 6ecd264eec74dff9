''' <summary>
''' Event data carrying one hardware-command error code: the constructor stores the raw UInt32 as an
''' enCmdErr, where zero is a NAK.
''' </summary>
Public Class ClsHwComErr_EventArgs
    Inherits EventArgs

    Public err As enCmdErr
    Public Sub New(ByVal er As UInt32)
        err = er
    End Sub
    Enum enCmdErr As UInt32
        CMDERR_NAK = 0 'Fault: Warning or Error message from ECU
        ERR_NO_PAGE_FOUND
        ERR_NO_PAGE_EXPIRED
        ERR__NO_PACK_IN_PAGE
        ERR__NO_PAGE_INIT
        ERR__NO_PACK_WAS_SKIPPED
        ERR__NO_ILL_ADD
        ERR__NO_PAGE_CORRUPT
        ERR__NO_PAGE_WRITE_ERR
    End Enum
End Class
