' Wraps a report definition for the report engine. AsmReport exposes its sections and parameter
' fields by position, and CachedAsmReport hands out new AsmReport instances to callers that work
' through the cached-report interface. CreateReport is the only link between the two classes, and
' it copies the component's Site onto each report it builds. The cache settings are fixed: each
' getter returns a constant, and each setter discards the value assigned to it.
Imports System.ComponentModel

<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedAsmReport
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument _
    Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		' Each call builds a separate AsmReport, so no two calls share a document instance through
		' this method.
		Dim oRpt As AsmReport = New AsmReport()
		' Places the new report in the same container site as this component.
		oRpt.Site = Me.Site
		Return oRpt
	End Function

	Public Overridable Function GetCustomizedCacheKey( _
    ByVal request As CrystalDecisions.Shared.RequestContext _
    ) As System.String _
    Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' Returning Nothing supplies no request-specific cache key.
		Return Nothing
	End Function

	Public Overridable Property IsCacheable() As System.Boolean _
    Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			' The getter is constant and the setter below is empty, so assigning this property has
			' no effect; the two properties that follow behave the same way.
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

Public Class AsmReport 
	Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	Public Overrides Property ResourceName() As System.String
		Get
			' Names the .rpt resource the base class loads its layout from; the empty setter keeps
			' this name fixed.
			Return "AsmReport.rpt"
		End Get
		Set
			'Do nothing
		End Set
	End Property

	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
	Browsable(False)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Sections are fetched by position, so indexes 0 to 4 must follow the section order in
			' the report definition, and a definition with fewer sections fails on access.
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
			' Parameters are also positional: index 0 must be the product name field and index 1
			' the last-modified field, or callers set the wrong one.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
	Browsable(False)> _
	Public ReadOnly Property Parameter_LastModified() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

End Class
