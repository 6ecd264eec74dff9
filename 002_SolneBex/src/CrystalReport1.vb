' Exposes a Crystal Reports layout, which ReportClass loads from the embedded resource named
' below, as a typed class whose properties reach each section by its position. The three
' overridden properties fix the resource names and the generator flag, and their setters discard
' any value assigned, so outside code cannot point this class at another report file. Each section
' property reads ReportDefinition.Sections at a hard-coded index from 0 to 82, for 83 sections in
' all: two leading sections, 39 group headers, one middle section, 39 group footers in reverse
' numbering, and two closing sections. These indexes hold only while the embedded .rpt keeps
' exactly this section count and order.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Inheriting ReportClass supplies ReportDefinition and the loading and export behaviour. This
''' class adds nothing but fixed names and positional section accessors, and it keeps no fields of
''' its own.
''' </summary>
Public Class CrystalReport1
    Inherits ReportClass

    ''' <summary>
    ''' The short resource name is a constant. Because the setter ignores its argument, reading the
    ''' property after any assignment still yields the literal below.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' The literal must match the .rpt file name embedded in the assembly. If the file is
            ' renamed, this string and FullResourceName must both be updated, or the two will name
            ' different resources.
            Return "CrystalReport1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The flag is pinned to True in the same way as the names. An assignment of False is accepted
    ''' without error but has no effect on later reads.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' No field backs this value, so every instance reports True from construction onward.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' ReportClass uses this fully qualified name to find the manifest resource. It must agree with
    ''' ResourceName, differing only by the leading namespace segment.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' The literal is the root namespace, a dot, and the ResourceName value: "SolneBex" +
            ' "." + "CrystalReport1.rpt". Visual Basic prefixes embedded resource names with the
            ' project's root namespace, so renaming that namespace requires changing this string
            ' too.
            Return "SolneBex.CrystalReport1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

	''' <summary>
	''' Browsable(False) keeps the accessor out of the Properties window.
	''' DesignerSerializationVisibility.Hidden stops designers from writing its value into code,
	''' because the Section is read from the loaded definition and is never stored.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Index 0 is the first section in the definition. Each getter indexes the collection
			' again on every call rather than caching, so two reads return whatever
			' ReportDefinition holds at those moments.
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property
	''' <summary>
	''' The two leading sections occupy indexes 0 and 1. That is why group header numbering is
	''' offset by one from the index it reads.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Index 1 is the last section before the group headers, which begin at index 2.
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property
	''' <summary>
	''' Group header N reads index N + 1. GroupHeaderSection1 reads 2 and GroupHeaderSection39 reads
	''' 40. Header 1 comes first and its footer comes last, so group 1 encloses every other group in
	''' layout order.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 1 pairs with GroupFooterSection1 at index 80. For any group, the header index
			' plus the footer index equals 82; here 2 + 80 = 82.
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 2 at index 3 pairs with footer 2 at index 79, and 3 + 79 = 82. Checking this
			' sum is a quick way to confirm that a pair of accessors still matches after an edit.
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 4 reads index 5. The indexes climb by exactly one per property, with no gaps,
			' through header 39.
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection7() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection8() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(9)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection9() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(10)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection10() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 10 reads index 11 and its footer reads 71 (11 + 71 = 82). Swapping these two
			' numbers would hand callers the wrong end of the group with no error raised.
			Return Me.ReportDefinition.Sections(11)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection11() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(12)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection12() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(13)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection13() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(14)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection14() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 14 reads index 15. If a new group is inserted before group 14 in the .rpt,
			' this accessor and every later header accessor would return the neighbouring section
			' instead.
			Return Me.ReportDefinition.Sections(15)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection15() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(16)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection16() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(17)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection17() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(18)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection18() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(19)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection19() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(20)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection20() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 20 reads index 21 and pairs with footer 20 at index 61.
			Return Me.ReportDefinition.Sections(21)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection21() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(22)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection22() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(23)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection23() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(24)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection24() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(25)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection25() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(26)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection26() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 26 reads index 27; its footer sits at 82 − 27 = 55.
			Return Me.ReportDefinition.Sections(27)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection27() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(28)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection28() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(29)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection29() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(30)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection30() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(31)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection31() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(32)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection32() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 32 reads index 33 and pairs with footer 32 at index 49.
			Return Me.ReportDefinition.Sections(33)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection33() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(34)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection34() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(35)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection35() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(36)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection36() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(37)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection37() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(38)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection38() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Header 38 reads index 39; its footer is at 43, the second section after Section3.
			Return Me.ReportDefinition.Sections(39)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupHeaderSection39() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' The last header, group 39, reads index 40. Group 39 is the innermost group, because
			' its header and footer lie closest to Section3 on either side.
			Return Me.ReportDefinition.Sections(40)
		End Get
	End Property
	''' <summary>
	''' Section3 is the only section between the headers and the footers. Its index comes from 2
	''' leading sections plus 39 headers, giving 41.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Adding a 40th, innermost group would put a header at 41 and move this section to 42.
			' Every footer and both closing sections would shift by 2, so all of those getters
			' would need new indexes.
			Return Me.ReportDefinition.Sections(41)
		End Get
	End Property
	''' <summary>
	''' Footers begin immediately after Section3 and count down. Footer N reads index 81 − N, so
	''' footer 39 reads 42 and footer 1 reads 80.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection39() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 39 at index 42 mirrors header 39 at index 40, one place on either side of
			' Section3.
			Return Me.ReportDefinition.Sections(42)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection38() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(43)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection37() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(44)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection36() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(45)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection35() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(46)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection34() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 34 reads index 47, and 47 + 35 = 82, which matches header 34 at index 35.
			Return Me.ReportDefinition.Sections(47)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection33() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(48)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection32() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(49)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection31() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(50)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection30() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(51)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection29() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(52)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection28() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 28 reads 81 − 28 = 53.
			Return Me.ReportDefinition.Sections(53)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection27() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(54)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection26() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(55)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection25() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(56)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection24() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(57)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection23() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(58)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection22() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(59)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection21() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 21 reads index 60, paired with header 21 at 22.
			Return Me.ReportDefinition.Sections(60)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection20() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(61)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection19() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(62)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection18() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(63)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection17() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(64)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection16() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(65)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection15() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(66)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection14() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 14 reads index 67. It is the counterpart of header 14 at 15 and closes the
			' same group.
			Return Me.ReportDefinition.Sections(67)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection13() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(68)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection12() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(69)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(70)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(71)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(72)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 8 reads 81 − 8 = 73.
			Return Me.ReportDefinition.Sections(73)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(74)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(75)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(76)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(77)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 3 reads index 78, matching header 3 at index 4.
			Return Me.ReportDefinition.Sections(78)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(79)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Footer 1 at index 80 is the last group section. It closes the outermost group that
			' header 1 opened at index 2.
			Return Me.ReportDefinition.Sections(80)
		End Get
	End Property
	''' <summary>
	''' The two closing sections follow all the footers, at indexes 81 and 82.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Section4 reads index 81, the position immediately after the final footer.
			Return Me.ReportDefinition.Sections(81)
		End Get
	End Property
	''' <summary>
	''' Section5 is the last accessor and reads the final index, 82 = 83 sections − 1.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' If the .rpt ever has fewer than 83 sections, index 82 no longer exists, so this
			' getter is the first to stop matching the layout.
			Return Me.ReportDefinition.Sections(82)
		End Get
	End Property
End Class
