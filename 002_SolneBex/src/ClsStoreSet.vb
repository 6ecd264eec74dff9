''' <summary>
''' Renaming or retyping a public field in these Serializable classes changes their serialized form.
''' Previously saved files may then fail to load.
''' </summary>
<Serializable()> _
Public Class ClsStoreSet
    Public Name As String
    Public Param As New ClsStoreSetParameter
End Class
''' <summary>
''' Same shape as ClsStoreSet, but holds the XML row type, so parameter sets can be stored in either
''' form.
''' </summary>
<Serializable()> _
Public Class ClsStoreSetXml
    Public Name As String
    Public Param As New ClsStoreSetParameterXML

End Class

''' <summary>
''' ' struttura per gestire la afile di Cfg dell'App.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ClsStoreApp

    Public LastFullParName As String   ' ParName+Ver (Obe5)
    Public LastFullCfgName As String   ' ParName+Ver (Obe5)
    Public LastFullLogName As String   ' ParName+Ver (Obe5)
    Public LastFullHexName As String   ' ParName+Ver (Obe5)
    Public Com As New ClsStoreApp_Com
    Public Prm As New ClsStoreApp_Prm
    Public Mon As New ClsStoreApp_Mon
    Public Trc As New ClsStoreApp_Trc

End Class

''' <summary>
''' File App.Dcf : tutte le info sul Com)
''' </summary>
<Serializable()> _
Public Class ClsStoreApp_Com
    Public ComComNum As Integer        '  COM1: xey COM2:
    Public AutoDiscovery As Boolean   ' se e cercare la porta
End Class
''' <summary>
''' File App.Dcf : tutte le info delle checkbox livello utente
''' </summary>
<Serializable()> _
Public Class ClsStoreApp_Prm
    '' ckb di ParForm
    ' ---- Pwd/User Enable for Send Par
    Public Ckb_User As Boolean
    Public Ckb_Prod As Boolean
    Public Ckb_Factory As Boolean
    Public Ckb_Developer As Boolean
    Public Ckb_Conf As Boolean
    Public Ckb_Calib As Boolean
    ' ---- semp
    Public Ckb_SemplifiedView As Boolean
    Public Ckb_AutoUpdate As Boolean
    ' -- gr
    Public Prm_TpLinTFnct_MonY As Integer
    Public Prm_TpLinTFnct_MonX As Integer

End Class
''' <summary>
''' File App.Dcf : tutte le info delle settaggio delle cbx di Mon
''' </summary>
<Serializable()> _
Public Class ClsStoreApp_Mon

    Public Ckb_Cyclic As Boolean
    Public Cbx_Conversion As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 21 entries, indexes 0 to 20.
    ''' </summary>
    Public ISet(20) As Integer

End Class
''' <summary>
''' File App.Dcf : tutte le info delle settaggio delle cbx di Trc
''' </summary>
<Serializable()> _
Public Class ClsStoreApp_Trc
    Public Cbx_Conversion As Integer
    Public Ckb_Cyclic As Boolean
    Public Ckb_ReadBuffered As Boolean
    Public Txb_Nsamp As Integer
    Public Txb_Time As Integer
    ''' <summary>
    ''' 21 entries, indexes 0 to 20, as in ClsStoreApp_Mon.
    ''' </summary>
    Public ISet(20) As Integer
    Public Ckb_Autoscale As Double
    Public Gph_Max As Double
    Public Gph_Min As Double

End Class

<Serializable()> _
Public Class ClsStoreSetParameter
    Public ParmList() As ClsHwCom.Stc_ParRow
End Class
<Serializable()> _
Public Class ClsStoreSetParameterXML
    Public ParmList() As ClsHwCom.Stc_ParRowStoreXml
End Class
Public Class ClsStoreInfo
    Private _FilePar As String = ""
    Private _FileLog As String = ""
    ''' <summary>
    ''' The settings file name defaults to App.dcf. The parameter, log and hex names start empty
    ''' until set.
    ''' </summary>
    Private _FileCfg As String = "App.dcf"
    Private _FileHex As String = ""

    Property FileParameters() As String
        Get
            Return _FilePar
        End Get
        Set(ByVal value As String)
            _FilePar = value
        End Set
    End Property
    Property FileLogs() As String
        Get
            Return _FileLog
        End Get
        Set(ByVal value As String)
            _FileLog = value
        End Set
    End Property
    Property FileHMICfg() As String
        Get
            Return _FileCfg
        End Get
        Set(ByVal value As String)
            _FileCfg = value
        End Set
    End Property

End Class
