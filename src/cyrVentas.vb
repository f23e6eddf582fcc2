' Binds the embedded layout cyrVentas.rpt to a typed ReportClass subclass and pairs it with a
' cache component. cyrVentas names the resource to load and exposes the report's five sections and
' sixteen parameter fields as read-only properties, each fetched by a fixed position rather than
' by name. CachedcyrVentas implements ICachedReport: Crystal's cache reads its fixed policy
' (cacheable, no shared database logon, the library's default timeout, no custom key) and calls
' CreateReport, which builds a new cyrVentas on demand. None of the setters in either class store
' anything.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.CompilerServices 
Imports CrystalDecisions.CrystalReports 
''' <summary>
''' Summary description for cyrVentas.
''' </summary>
Public Class cyrVentas
   Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Only calls the base constructor; the layout itself is found through ResourceName and
    ''' FullResourceName below.
    ''' </summary>
    Public Sub New()
    MyBase.New
    End Sub
    
    ''' <summary>
    ''' Short name of the embedded .rpt file; the setter discards any assignment, so this is always
    ''' cyrVentas.rpt.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return CType("cyrVentas.rpt",String)
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed to True; as with the other overrides here, the empty setter ignores assigned values.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Manifest resource name of the layout, the file name prefixed with CalvaVik; it has to match
    ''' the embedded resource exactly, so renaming the .rpt means updating both this string and
    ''' ResourceName.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return CType("CalvaVik.cyrVentas.rpt",String)
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    '''<summary>
    '''Section1 return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are taken by position, so Section1 is whatever section sits first in the
            ' .rpt; inserting or reordering sections in the layout shifts what every SectionN
            ' returns, and an index past the last section fails.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    '''<summary>
    '''Section2 return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    '''<summary>
    '''Section3 return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section3 is Sections(2), the third section in layout order.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    '''<summary>
    '''Section4 return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    '''<summary>
    '''Section5 return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 4 is the fifth and last section this class exposes; a layout with fewer than
            ' five sections makes this getter fail.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_NombreEmpresa return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NombreEmpresa() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter fields are positional too: NombreEmpresa is index 0 only while it is the
            ' first parameter defined in the report, and the property name is never checked
            ' against the field's own name.
            return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_Titulo return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Titulo() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_FechaVenta return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_FechaVenta() As CrystalDecisions.Shared.IParameterField
        Get
            ' FechaVenta reads index 2; the index, not the name, decides which field comes back.
            return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_Tarjeta return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Tarjeta() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_Hora return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Hora() As CrystalDecisions.Shared.IParameterField
        Get
            ' Hora is index 4 and Terminal index 5: adjacent properties map to adjacent positions.
            return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_Terminal return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Terminal() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_Mensaje return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_Mensaje() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_TotalAbierto return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_TotalAbierto() As CrystalDecisions.Shared.IParameterField
        Get
            ' TotalAbierto through NumCanc continue the sequence from index 7 to 15, one step per
            ' property in declaration order.
            return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_TotalCerrado return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_TotalCerrado() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_TotalIva return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_TotalIva() As CrystalDecisions.Shared.IParameterField
        Get
            ' Example: Parameter_TotalIva returns ParameterFields(9), the tenth field; adding a
            ' new parameter ahead of it in the layout would make this return a different field.
            return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_NumCtas return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NumCtas() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_NumCtasAbiertas return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NumCtasAbiertas() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_TotCortDes return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_TotCortDes() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_TotCancel return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_TotCancel() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_NumCortDes return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NumCortDes() As CrystalDecisions.Shared.IParameterField
        Get
            return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property 
    
    '''<summary>
    '''Parameter_NumCanc return (readonly) instance
    '''</summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_NumCanc() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 15 is the sixteenth and highest field read; the report must define at least
            ' sixteen parameters for this getter to succeed.
            return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property 
End Class

''' <summary>
''' Summary description for CachedcyrVentas.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")>  _
Public Class CachedcyrVentas
Inherits Component
Implements ICachedReport
      
    ''' <summary>
    ''' Holds no state; every value it reports is a constant, and each report comes from
    ''' CreateReport.
    ''' </summary>
    Public Sub New()
    MyBase.New
    End Sub
    
    ''' <summary>
    ''' Always reports True, letting the cache keep cyrVentas instances; assignments are ignored.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Always False, declining to share database logon information between cached reports; the
    ''' setter ignores values.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Uses the library's default cache timeout instead of a report-specific span;
            ' assigning a TimeSpan has no effect.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Builds a new cyrVentas per call; the cache, not this component, decides when to call it and
    ''' how long the result lives.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As cyrVentas = New cyrVentas()
        ' Passing on this component's Site places the report in the same container context as the
        ' component.
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing for every request, so no customized key is offered and the request argument does
        ' not affect caching.
        Dim key As String = Nothing
        Return key
    End Function
End Class
