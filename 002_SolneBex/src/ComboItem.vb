''' <summary>
''' Pairs a display name with an integer code, so a list shows the name while the code stays
''' attached to the selected object.
''' </summary>
Public Class ComboItem
    Private miCode As Integer
    Private msItem As String

    Sub New(ByVal sItem As String, ByVal iCode As Integer)
        miCode = iCode
        msItem = sItem
    End Sub

    Public Property Name() As String
        Get
            Return (msItem)
        End Get
        Set(ByVal value As String)
            msItem = value
        End Set
    End Property

    Public Property Code() As Integer
        Get
            Return (miCode)
        End Get
        Set(ByVal value As Integer)
            miCode = value
        End Set
    End Property

    ''' <summary>
    ''' Returning the name lets controls that render items via ToString show it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return msItem

    End Function

End Class
