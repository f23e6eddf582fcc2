' Stand-in for the report designer's runtime (CrystalDecisions.*), which no registry serves.
' Only the members that CalvaVik calls. ExportToDisk writes a plain-text PDF: the printer, each
' parameter's name and value, the data source's column names and every row.

Namespace CrystalDecisions.Shared

    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum

    Public Class ExportOptions
    End Class

    Public Interface IParameterField
        ReadOnly Property Name As String
        Property CurrentValue As Object
    End Interface

End Namespace

Namespace CrystalDecisions.ReportSource

    Public Class RequestContext
    End Class

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromHours(2)
    End Class

    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As RequestContext) As String
    End Interface

End Namespace

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class Section
    End Class

    Public Class ReportDefinition
        ''' <summary>
        ''' Sections stays empty in this stub, while in the engine a loaded report lists the
        ''' sections of its layout.
        ''' </summary>
        Public ReadOnly Property Sections As New List(Of Section)
    End Class

    Public Class DataDefinition
        ''' <summary>
        ''' This list starts empty and gains a field each time SetParameterValue meets a new name;
        ''' in the engine it lists the parameters the report itself defines.
        ''' </summary>
        Public ReadOnly Property ParameterFields As New List(Of CrystalDecisions.Shared.IParameterField)
    End Class

    Public Class PrintOptions
        Public Property PrinterName As String = ""
    End Class

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private datSource As DataTable
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property PrintOptions As New PrintOptions
        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String

        ''' <summary>
        ''' Fails like the engine when no report layout stands behind the class.
        ''' </summary>
        Public Sub SetDataSource(ByVal dataSet As DataTable)
            ' Only a DataTable is accepted here, while the engine's SetDataSource also takes a
            ' DataSet and other sources.
            If String.IsNullOrEmpty(ResourceName) Then Throw New InvalidOperationException("Load report failed.")
            datSource = dataSet
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal val As Object)
            Dim campo = DataDefinition.ParameterFields.Find(Function(p) p.Name = name)
            If campo Is Nothing Then
                campo = New ParameterField(name)
                DataDefinition.ParameterFields.Add(campo)
            End If
            campo.CurrentValue = val
        End Sub

        ''' <summary>
        ''' formatType is ignored, so every export is the same text-line PDF, while the engine
        ''' renders the report layout in the format requested.
        ''' </summary>
        Public Sub ExportToDisk(ByVal formatType As CrystalDecisions.Shared.ExportFormatType, ByVal fileName As String)
            If datSource Is Nothing Then Throw New InvalidOperationException("No data source.")
            Dim lineas As New List(Of String)
            lineas.Add("PrinterName: " & PrintOptions.PrinterName)
            For Each p In DataDefinition.ParameterFields
                lineas.Add(p.Name & ": " & Convert.ToString(p.CurrentValue))
            Next
            lineas.Add(String.Join(" | ", datSource.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
            For Each r As DataRow In datSource.Rows
                lineas.Add(String.Join(" | ", r.ItemArray.Select(Function(v) Convert.ToString(v))))
            Next
            System.IO.File.WriteAllBytes(fileName, Pdf(lineas))
        End Sub

        ''' <summary>
        ''' A PDF of text lines in Helvetica, 60 lines a page.
        ''' </summary>
        Private Shared Function Pdf(ByVal lineas As List(Of String)) As Byte()
            Dim objs As New List(Of String)
            Dim paginas As Integer = Math.Max(1, (lineas.Count + 59) \ 60)
            Dim kids As New List(Of String)
            objs.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objs.Add("")
            objs.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            For i As Integer = 0 To paginas - 1
                Dim texto As New Text.StringBuilder("BT /F1 9 Tf 11 TL 30 810 Td" & vbLf)
                For Each l In lineas.Skip(i * 60).Take(60)
                    texto.Append("(" & l.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                texto.Append("ET")
                kids.Add((objs.Count + 1) & " 0 R")
                objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (objs.Count + 2) & " 0 R >>")
                objs.Add("<< /Length " & Latin1.GetByteCount(texto.ToString) & " >>" & vbLf & "stream" & vbLf & texto.ToString & vbLf & "endstream")
            Next
            objs(1) = "<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & paginas & " >>"
            Dim ms As New System.IO.MemoryStream
            Dim escribe = Sub(s As String)
                              Dim b = Latin1.GetBytes(s)
                              ms.Write(b, 0, b.Length)
                          End Sub
            escribe("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Long)
            For i As Integer = 0 To objs.Count - 1
                offsets.Add(ms.Position)
                escribe((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = ms.Position
            escribe("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                escribe(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            escribe("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            Return ms.ToArray()
        End Function

        Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding("iso-8859-1")

        Private Class ParameterField
            Implements CrystalDecisions.Shared.IParameterField
            Public Sub New(ByVal nombre As String)
                Name = nombre
            End Sub
            Public ReadOnly Property Name As String Implements CrystalDecisions.Shared.IParameterField.Name
            Public Property CurrentValue As Object Implements CrystalDecisions.Shared.IParameterField.CurrentValue
        End Class
    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class

End Namespace
