''' <summary>
''' Lets a parameter be chosen from a list: the parameter's Format string, split at commas, fills
''' the combo box. Its numeric value is the selected item's index. Selecting an item writes the
''' index and its text into _par and raises ValChange.
''' </summary>
Public Class CtrlParam_TpSelect
    Inherits CtrlParam_Tp

    Public Event ValChange As EventHandler
    Private _Frmt As String
    Private _Val As Integer
   
    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            ' The list must be filled before PVal selects an index into it. Example: Format
            ' "Off,On" with Val 1 shows "On".
            Me.Pfrmt = value.Format
            PVal(value.Val)
            MyBase.Ppar = value
        End Set
    End Property
#Region "Properties"
    Public Property Pfrmt() As String
        Get
            Return _Frmt
        End Get
        Set(ByVal value As String)
            _Frmt = value
            CbxSel.Items.Clear()
            CbxSel.Items.AddRange(value.Split(","))
        End Set
    End Property
    Public Function PVal(ByVal Val As Long) As Long
        _Val = Val

        ' An index past the end of the list leaves the current selection in place. Setting the
        ' index also runs CbxSel_SelectedIndexChanged, which raises ValChange.
        If CbxSel.Items.Count > _Val Then
            CbxSel.SelectedIndex = _Val
        End If
        _par.Val_Converted = CbxSel.SelectedItem
    End Function
#End Region

    Private Sub CbxSel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxSel.SelectedIndexChanged
        _Val = CbxSel.SelectedIndex
        _par.Val = _Val
        _par.Val_Converted = CbxSel.Text
        Dim e2 As SendEventArgsParm = New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, e2)
    End Sub
End Class
