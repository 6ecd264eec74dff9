''' <summary>
''' Event data carries a parameter row and an UpdateAll flag; the control stores a row, and setting
''' it copies its name and description into properties whose setters rebuild the title label as
''' "name - description".
''' </summary>
Public Class SendEventArgsParm
    Inherits EventArgs
    Friend par As ClsHwCom.Stc_ParRow = Nothing
    Friend UpdateAll As Boolean
    Public Sub New(ByVal val As ClsHwCom.Stc_ParRow, ByVal UpdateAll As Boolean)
        par = val
        Me.UpdateAll = UpdateAll
    End Sub
    Public Sub New(ByVal val As ClsHwCom.Stc_ParRow)
        par = val
        ' Same result as passing False to the two-argument constructor.
        UpdateAll = False
    End Sub
End Class
Public Class CtrlParam_Tp
    Private _Name As String
    Public Overridable Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return _par
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            _par = value
            ' Each of these two assignments calls setLabel, so between them the label briefly
            ' pairs the new name with the old description.
            Pname = _par.Name
            Pdescr = _par.Descr
        End Set
    End Property
    Friend _par As ClsHwCom.Stc_ParRow = Nothing

    Private _Descr As String
    Public Overridable Property Pname() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
            setLabel()
        End Set
    End Property
    Public Overridable Property Pdescr() As String
        Get
            Return _Descr
        End Get
        Set(ByVal value As String)
            _Descr = value
            setLabel()
        End Set
    End Property

    Private Sub setLabel()
        ' Name "Gain" with an unset description gives "Gain - ", since VB's & treats Nothing as
        ' empty text.
        Lbl_Title.Text = _Name & " - " & _Descr
    End Sub
End Class
