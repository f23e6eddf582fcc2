' Binds the embedded layout cyrVentas2.rpt to a typed ReportClass subclass and supplies a matching
' cache component. cyrVentas2 exposes five sections and seven parameter fields, from NombreEmpresa
' to Mensaje, each looked up by a fixed index in the report definition. CachedcyrVentas2
' implements ICachedReport with constant policy values and a CreateReport that constructs a new
' cyrVentas2 whenever Crystal's cache asks for one; none of its setters store anything.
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
''' Summary description for cyrVentas2.
''' </summary>
Public Class cyrVentas2
   Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Only runs the base constructor; which layout gets used comes from the resource-name
    ''' overrides.
    ''' </summary>
    Public Sub New()
    MyBase.New
    End Sub
    
    Public Overrides Property ResourceName() As String
        Get
            ' Short resource name; it must stay paired with FullResourceName so both refer to
            ' cyrVentas2.rpt.
            Return CType("cyrVentas2.rpt",String)
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overrides Property FullResourceName() As String
        Get
            ' Full manifest name, the file name prefixed with CalvaVik; a mismatch with the
            ' embedded resource stops the layout from loading.
            Return CType("CalvaVik.cyrVentas2.rpt",String)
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
            ' Positional lookup: Section1 is the first section in the .rpt, so reordering sections
            ' in the layout changes what each SectionN returns.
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
            ' Sections(4) requires at least five sections in the layout.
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
            ' Parameter fields are read by index 0 to 6; the property names are not matched
            ' against the field names in the report.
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
            ' FechaVenta is index 2, the third parameter in the layout's order.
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
            ' Tarjeta, Hora and Terminal follow at indices 3, 4 and 5.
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
            ' Mensaje at index 6 is the seventh and last field exposed; a layout with fewer
            ' parameters makes this getter fail.
            return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property 
End Class

''' <summary>
''' Summary description for CachedcyrVentas2.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")>  _
Public Class CachedcyrVentas2
Inherits Component
Implements ICachedReport
      
    ''' <summary>
    ''' No fields; each report instance comes from CreateReport.
    ''' </summary>
    Public Sub New()
    MyBase.New
    End Sub
    
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always True, so the cache may keep the report; assigned values are dropped.
            Return True
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Always False: database logon information is not shared between cached reports.
            Return False
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The timeout is the library default; this component offers no way to set another
            ' span.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' A new cyrVentas2 per call; the cache manages its lifetime.
        Dim rpt As cyrVentas2 = New cyrVentas2()
        ' Shares this component's Site with the report so both sit in the same container.
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing for every request: no customized cache key.
        Dim key As String = Nothing
        Return key
    End Function
End Class
