' Wraps cyrCortYdesc in a designer component that implements ICachedReport, so Crystal's report
' cache can read its caching policy and call CreateReport whenever it needs a fresh report
' instance.
Imports System.Runtime.CompilerServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel


<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedcyrCortYdesc
Inherits Component
Implements ICachedReport 
	Public Sub New()
		MyBase.New
	End Sub

	''' <summary>
	''' Every setter in this class is empty, so assigned values are dropped and the getter's
	''' constant is what callers always see.
	''' </summary>
	Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return true
		End Get
		Set(ByVal value As Boolean)
		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return false
		End Get
		Set(ByVal value As Boolean)
		End Set
	End Property

	Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set(ByVal value As TimeSpan)
		End Set
	End Property

	Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rpt As cyrCortYdesc = New cyrCortYdesc
		' Copying Site puts the new report in the same container as this component.
		rpt.Site = Me.Site
		Return rpt
	End Function

	Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' Nothing is returned for every request, so no customized key is supplied.
		Dim key As String = Nothing
		Return key
	End Function
End Class
