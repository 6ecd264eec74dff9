' Stand-in for the Crystal Reports engine (a report engine this machine lacks): only the members
' CrystalReport1 uses, so that class compiles. It loads and renders no report.
Imports System.Collections.Generic

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>A band of a report definition.</summary>
    Public Class Section
    End Class

    ''' <summary>The sections of a report, in layout order.</summary>
    Public Class Sections
        Inherits List(Of Section)
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections
    End Class

    Public Class ReportClass
        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
        Public ReadOnly Property ReportDefinition As New ReportDefinition
    End Class

End Namespace
