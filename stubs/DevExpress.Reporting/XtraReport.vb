' Stand-in for DevExpress XtraReports (called members only): a report keeps its bands, controls, data source,
' parameters, calculated fields and styles as objects; no document is rendered, so CreateDocument does nothing
' and the export writes a minimal file.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Drawing
Imports DevExpress.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing

Namespace DevExpress.XtraReports.UI

    Public Class Band
        Inherits XRControl
        Public Sub New()
            SubBands = New XRCollection(Of SubBand)(Me)
        End Sub
        Public ReadOnly Property SubBands As XRCollection(Of SubBand)
        Public Property SnapLinePadding As PaddingInfo
        Public Property PageBreak As PageBreak
        Public Property Expanded As Boolean = True
        Public Property RepeatEveryPage As Boolean
        Public Property PrintAtBottom As Boolean
        Public ReadOnly Property HierarchyPrintOptions As New HierarchyPrintOptions
        Public ReadOnly Property MultiColumn As New MultiColumn
        Public ReadOnly Property SortFields As New ItemCollection(Of GroupField)
        Public ReadOnly Property Styles As New XRControlStyles
        Public Property EvenStyleName As String
        Public Property OddStyleName As String
        Friend Overrides Function Children() As IEnumerable(Of XRControl)
            Return Controls.Concat(SubBands)
        End Function
    End Class

    Public Class HierarchyPrintOptions
        Public Property Indent As Single
    End Class

    Public Class MultiColumn
        Public Property Mode As MultiColumnMode
        Public Property Layout As ColumnLayout
        Public Property ColumnCount As Integer = 1
        Public Property ColumnWidth As Single
        Public Property ColumnSpacing As Single
    End Class

    Public Class ReportPrintOptions
        Public Property PrintOnEmptyDataSource As Boolean = True
    End Class

    Public Class DetailBand
        Inherits Band
    End Class
    Public Class TopMarginBand
        Inherits Band
    End Class
    Public Class BottomMarginBand
        Inherits Band
    End Class
    Public Class ReportHeaderBand
        Inherits Band
    End Class
    Public Class ReportFooterBand
        Inherits Band
    End Class
    Public Class PageHeaderBand
        Inherits Band
        Public Property PrintOn As PrintOnPages
    End Class
    Public Class PageFooterBand
        Inherits Band
    End Class
    Public Class SubBand
        Inherits Band
    End Class

    Public Class GroupHeaderBand
        Inherits Band
        Public Property Level As Integer
        Public Property GroupUnion As GroupUnion
        Public ReadOnly Property GroupFields As New ItemCollection(Of GroupField)
    End Class

    Public Class GroupFooterBand
        Inherits Band
        Public Property Level As Integer
        Public Property GroupUnion As GroupFooterUnion
    End Class

    ''' <summary>Base of a report and of a detail report: a data-bound set of bands.</summary>
    Public Class XtraReportBase
        Inherits Band
        Public Sub New()
            Bands = New XRCollection(Of Band)(Me)
        End Sub
        Public ReadOnly Property Bands As XRCollection(Of Band)
        Public Property DataSource As Object
        Public Property DataMember As String
        Public Property FilterString As String
        Public ReadOnly Property ReportPrintOptions As New ReportPrintOptions

        ''' <summary>No document is generated, so there is no current row.</summary>
        Public Function GetCurrentRow() As Object
            Return Nothing
        End Function
        Public Function GetCurrentColumnValue(columnName As String) As Object
            ' Returns Nothing for any column name. XtraReport instead gives that column's value in
            ' the current row while its document is being built.
            Return Nothing
        End Function

        Friend Overrides Function Children() As IEnumerable(Of XRControl)
            Return MyBase.Children().Concat(Bands)
        End Function
    End Class

    Public Class DetailReportBand
        Inherits XtraReportBase
        Public Property Level As Integer
    End Class

    Public Class XtraReport
        Inherits XtraReportBase

        Public Property Margins As DXMargins = New DXMargins(100, 100, 100, 100)
        Public Property PageWidth As Integer = 850
        Public Property PageHeight As Integer = 1100
        Public Property PaperKind As DXPaperKind = DXPaperKind.Letter
        Public Property Landscape As Boolean
        Public Property ReportUnit As ReportUnit
        Public Property Version As String
        Public Property SnapGridSize As Single
        Public Property SnapGridStepCount As Integer
        Public Property ScriptLanguage As ScriptLanguage
        Public Property RollPaper As Boolean
        Public Property DisplayName As String
        Public Property DrawWatermark As Boolean
        Public Property PrinterName As String
        Public Property RequestParameters As Boolean = True
        Public Property ShowPrintMarginsWarning As Boolean = True
        Public Property ShowPrintStatusDialog As Boolean = True
        Public ReadOnly Property DefaultPrinterSettingsUsing As New PrinterSettingsUsing
        Public ReadOnly Property Watermark As New Watermark
        Public ReadOnly Property Watermarks As New ItemCollection(Of Watermark)
        Public ReadOnly Property CalculatedFields As New ItemCollection(Of CalculatedField)
        Public ReadOnly Property ComponentStorage As New ItemCollection(Of IComponent)
        Public ReadOnly Property StyleSheet As New ItemCollection(Of XRControlStyle)
        Public ReadOnly Property Parameters As New ItemCollection(Of DevExpress.XtraReports.Parameters.Parameter)
        Public ReadOnly Property PrintingSystem As New PrintingSystemBase
        Public ReadOnly Property Pages As New PageList

        Public Property PageWidthF As Single
            Get
                Return PageWidth
            End Get
            Set(value As Single)
                ' CInt rounds to the nearest whole unit, with halves going to even, so 850.5
                ' becomes 850 and the fraction is lost. XtraReport keeps PageWidthF as a
                ' fractional value.
                PageWidth = CInt(value)
            End Set
        End Property
        Public Property PageHeightF As Single
            Get
                Return PageHeight
            End Get
            Set(value As Single)
                PageHeight = CInt(value)
            End Set
        End Property

        Public ReadOnly Property PageSize As System.Drawing.Size
            Get
                Return New System.Drawing.Size(PageWidth, PageHeight)
            End Get
        End Property

        ''' <summary>Every control of the given type in the layout tree (bands, subbands, panels, tables).</summary>
        Public Function AllControls(Of T As XRControl)() As IEnumerable(Of T)
            Dim found As New List(Of T)
            Dim pending As New Stack(Of XRControl)(Children())
            While pending.Count > 0
                Dim c = pending.Pop()
                If c Is Nothing Then Continue While
                If TypeOf c Is T Then found.Add(CType(c, T))
                For Each child In c.Children()
                    pending.Push(child)
                Next
            End While
            Return found
        End Function

        Public Function FindControl(name As String, ignoreCase As Boolean) As XRControl
            Dim comparison = If(ignoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Return AllControls(Of XRControl)().FirstOrDefault(Function(c) String.Equals(c.Name, name, comparison))
        End Function

        Public Sub AssignPrintTool(printTool As ReportPrintTool)
        End Sub

        Public Sub ModifyDocument(callback As Action(Of DocumentModifier))
            callback(New DocumentModifier(Pages))
        End Sub

        ''' <summary>Stored (REPX) layouts are not read: the report keeps the layout it has.</summary>
        Public Sub LoadLayoutFromXml(stream As Stream, ignoreErrors As Boolean)
        End Sub

        ''' <summary>No renderer: the layout stays as built.</summary>
        Public Sub CreateDocument()
        End Sub
        Public Function CreateDocumentAsync(token As Threading.CancellationToken) As Threading.Tasks.Task
            ' The token is ignored and the task is already complete when it is returned, since
            ' nothing is generated. XtraReport builds the document's pages asynchronously.
            Return Threading.Tasks.Task.FromResult(0)
        End Function

        ''' <summary>Writes a valid one-page empty PDF (nothing is rendered).</summary>
        Public Sub ExportToPdf(stream As Stream, Optional options As PdfExportOptions = Nothing)
            ' The options are ignored, and the single page is 612 by 792 points whatever the
            ' report's page size, margins or Landscape setting are. XtraReport exports its
            ' rendered pages using those settings.
            Dim objects = {"<< /Type /Catalog /Pages 2 0 R >>",
                           "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                           "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] >>"}
            Dim sb As New System.Text.StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i = 0 To objects.Length - 1
                offsets.Add(sb.Length)
                sb.Append(i + 1).Append(" 0 obj" & vbLf).Append(objects(i)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim xref = sb.Length
            sb.Append("xref" & vbLf & "0 ").Append(objects.Length + 1).Append(vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                sb.Append(o.ToString("0000000000")).Append(" 00000 n " & vbLf)
            Next
            sb.Append("trailer" & vbLf & "<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>" & vbLf)
            sb.Append("startxref" & vbLf).Append(xref).Append(vbLf & "%%EOF" & vbLf)
            Dim pdf = System.Text.Encoding.ASCII.GetBytes(sb.ToString())
            stream.Write(pdf, 0, pdf.Length)
        End Sub
    End Class

    Public Class PrinterSettingsUsing
        Public Property UseLandscape As Boolean
    End Class

    Public Class XRWatermark
        Inherits Watermark
        Public Property Id As String
    End Class

End Namespace
