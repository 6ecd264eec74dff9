''' <summary>
''' Three EventArgs payloads carry data for events: a file name and store selection with a result
''' code, a parameter name with an optional control and row, and a command with an enable flag,
''' selector, value and time. The Res fields are not set by any constructor, so they keep their
''' defaults (OK, False) until a handler assigns them.
''' </summary>
Public Class SendEventArgsClsSrv
    Inherits EventArgs
    Friend NameFile As String
    Friend Res As enResult
    Friend StoreType As ClsHwCom.en_Store
    Public Sub New(ByVal name As String)
        NameFile = name
        ' A name alone targets every store.
        StoreType = ClsHwCom.en_Store.enSTORE_ALL
    End Sub
    Public Sub New(ByVal StoreType As ClsHwCom.en_Store)
        NameFile = ""
        Me.StoreType = StoreType
    End Sub
    Public Sub New(ByVal StoreType As ClsHwCom.en_Store, ByVal name As String)
        NameFile = name
        Me.StoreType = StoreType
    End Sub
    Public Enum enResult
        OK = 0
        NOTOK = 1
        FILENOTFOUD = 2
        FILENOTCOMPATIBLE = 3
    End Enum
End Class

Public Class SendEventArgsClsSrvPrm
    Inherits EventArgs
    Friend NameParm As String
    Friend Res As Boolean
    ''' <summary>
    ''' Only the three-argument constructor sets this, so it has no value otherwise.
    ''' </summary>
    Friend cPar As Nullable(Of ClsHwCom.Stc_ParRow)
    Friend Obj As Object
    ''' <summary>
    ''' Private to this class, and stays Nothing with the name-only constructor.
    ''' </summary>
    Dim ctlPar As CrlParam = Nothing
    Public Sub New(ByVal name As String)
        NameParm = name
    End Sub
    Public Sub New(ByVal _ctlPar As CrlParam, ByVal name As String)
        ctlPar = _ctlPar
        NameParm = name
    End Sub
    Public Sub New(ByVal _ctlPar As CrlParam, ByVal name As String, ByVal ccPar As Nullable(Of ClsHwCom.Stc_ParRow))
        ctlPar = _ctlPar
        NameParm = name
        cPar = ccPar
    End Sub

End Class

Public Class SendEventArgsClsSrvCmd
    Inherits EventArgs
    Friend Enb As Boolean
    Friend sel As Integer
    Friend val As Int64
    Friend time As Int64
    Public Sub New(ByVal _Enb As Boolean, ByVal _sel As Integer, ByVal _val As Int64, ByVal _time As Int64)
        Enb = _Enb
        sel = _sel
        val = _val
        time = _time
    End Sub
    ''' <summary>
    ''' Enable-only form zeroes the selector, value and time.
    ''' </summary>
    Public Sub New(ByVal _Enb As Boolean)
        Enb = _Enb
        sel = 0
        val = 0
        time = 0
    End Sub
End Class
