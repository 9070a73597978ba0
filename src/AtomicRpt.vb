' Packages a second report definition in the same way. AtomicRpt reads its layout from an embedded
' .rpt resource and exposes five sections and two parameter fields by index. CachedAtomicRpt
' implements the cached-report interface by building a new AtomicRpt on each CreateReport call and
' sharing its own Site with it. Its cache properties are constants, and assigning them does
' nothing.
Imports System.ComponentModel

<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedAtomicRpt 
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument _
    Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		' No instance is kept here; every call returns a report nobody else holds.
		Dim oRpt As AtomicRpt = New AtomicRpt()
		' The report joins this component's container site.
		oRpt.Site = Me.Site
		Return oRpt
	End Function

	Public Overridable Function GetCustomizedCacheKey( _
    ByVal request As CrystalDecisions.Shared.RequestContext _
    ) As System.String _
    Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' No custom cache key is supplied, whatever the request contains.
		Return Nothing
	End Function

	Public Overridable Property IsCacheable() As System.Boolean _
    Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			' Cacheable is always reported as True; the empty setter ignores assignments, and the
			' ShareDBLogonInfo and CacheTimeOut properties below do the same.
			Return True
		End Get
		Set
		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As System.Boolean _
    Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set
		End Set
	End Property

	Public Overridable Property CacheTimeOut() As System.TimeSpan _
    Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property
End Class

Public Class AtomicRpt 
	Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	Public Overrides Property ResourceName() As System.String
		Get
			' The resource name is fixed, so this class always loads the same layout.
			Return "AtomicRpt.rpt"
		End Get
		Set
			'Do nothing
		End Set
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Sections(0) to Sections(4) depend on the definition's own section order; renumbering
			' sections in the .rpt file silently changes which section each property returns.
			Return ReportDefinition.Sections(0)
		End Get
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return ReportDefinition.Sections(1)
		End Get
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return ReportDefinition.Sections(2)
		End Get
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return ReportDefinition.Sections(3)
		End Get
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return ReportDefinition.Sections(4)
		End Get
	End Property


	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_ProductName() As CrystalDecisions.Shared.IParameterField
		Get
			' ParameterFields(0) and (1) must stay as product name and last-modified in the
			' report, because the mapping is by position only.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<Browsable(False), _
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_LastModified() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

End Class
