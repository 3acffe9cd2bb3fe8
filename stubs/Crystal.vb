' Stand-in for the Crystal Reports renderer (CrystalDecisions): a report keeps its data source and
' formula fields, and ExportToStream writes a real PDF, through the served PDFsharp, holding the
' report's title and the rows of its data source.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace CrystalDecisions.Shared
    Public Enum ExportFormatType
        PortableDocFormat
    End Enum
    Public Class ExportOptions
    End Class
    Public Class RequestContext
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As [Shared].RequestContext) As String
    End Interface
    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromHours(6)
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class Section
    End Class

    Public Class ReportDefinition
        ''' <summary>
        ''' Always five empty sections, whatever the report, while in Crystal Reports the sections
        ''' follow the report's design.
        ''' </summary>
        Public ReadOnly Property Sections As New List(Of Section) From {New Section, New Section, New Section, New Section, New Section}
    End Class

    Public Class Table
        Public Property DataSource As DataTable
        Public Sub SetDataSource(ByVal dados As DataTable)
            DataSource = dados
        End Sub
    End Class

    Public Class Database
        Public ReadOnly Property Tables As New List(Of Table) From {New Table}
    End Class

    Public Class FormulaFieldDefinition
        Public Property Text As String = ""
    End Class

    Public Class DataDefinition
        Private ReadOnly campos As New Dictionary(Of String, FormulaFieldDefinition)
        Public ReadOnly Property FormulaFields(ByVal nome As String) As FormulaFieldDefinition
            Get
                If Not campos.ContainsKey(nome) Then campos(nome) = New FormulaFieldDefinition
                Return campos(nome)
            End Get
        End Property
    End Class

    Public Class ReportDocument
        Inherits ComponentModel.Component
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property DataDefinition As New DataDefinition

        ''' <summary>A PDF page with the title formula's text and then each row's values.</summary>
        Public Function ExportToStream(ByVal formato As [Shared].ExportFormatType) As System.IO.Stream
            ' The format argument is ignored and the result is always a PDF, while Crystal Reports
            ' exports in the format asked for. The page shows only the Titulo formula and the row
            ' values, not the report's layout.
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontesDejaVu
            Dim documento As New PdfDocument
            ' Under Mono the compressed streams come out cut short: the file is saved uncompressed.
            documento.Options.NoCompression = True
            documento.Options.CompressContentStreams = False
            Dim pagina As PdfPage = documento.AddPage()
            Dim g As XGraphics = XGraphics.FromPdfPage(pagina)
            ' The formula text is not evaluated as Crystal Reports would evaluate it; only its
            ' enclosing single quotes are trimmed, so 'Lista' prints as Lista.
            Dim titulo As String = DataDefinition.FormulaFields("Titulo").Text.Trim("'"c)
            Dim y As Double = 40
            g.DrawString(titulo, New XFont("DejaVu Sans", 14, XFontStyleEx.Bold), XBrushes.Black, New XPoint(40, y))
            Dim letra As New XFont("DejaVu Sans", 10)
            Dim dados As DataTable = Database.Tables(0).DataSource
            If dados IsNot Nothing Then
                For Each r As DataRow In dados.Rows
                    For Each texto As String In String.Join("  ", r.ItemArray.Select(Function(v) Convert.ToString(v)).Where(Function(v) v <> "" And v <> "0")).Split({vbCrLf, vbLf}, StringSplitOptions.None)
                        y += 16
                        If y > pagina.Height.Point - 40 Then
                            pagina = documento.AddPage()
                            g = XGraphics.FromPdfPage(pagina)
                            y = 40
                        End If
                        g.DrawString(texto, letra, XBrushes.Black, New XPoint(40, y))
                    Next
                Next
            End If
            Dim m As New System.IO.MemoryStream
            documento.Save(m, False)
            m.Position = 0
            Return m
        End Function
    End Class

    Public Class ReportClass
        Inherits ReportDocument
        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class

    ''' <summary>The Debian DejaVu fonts for PDFsharp.</summary>
    Friend Class FontesDejaVu
        Implements IFontResolver
        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(isBold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function
        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/" & faceName & ".ttf")
        End Function
    End Class

End Namespace
