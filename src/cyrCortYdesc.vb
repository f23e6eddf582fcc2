''' <summary>
''' Summary description for cyrCortYdesc.
''' </summary>
Public Class cyrCortYdesc
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            ' The setter below discards assignments, so this class always resolves to the
            ' cyrCortYdesc.rpt layout.
            Return CType("cyrCortYdesc.rpt", String)
        End Get
        Set
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always True; assigning it has no effect.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            'do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' Namespace-qualified resource name of the layout, fixed like ResourceName.
            Return CType("CalvaVik.cyrCortYdesc.rpt", String)
        End Get
        Set
            'do nothing
        End Set
    End Property
End Class
