' Stand-in for the ESCommon.Rtf library (an RTF document model and writer that the package registry does not
' serve). It holds only what ZalvaBex Helpers.GenerarTablaRtfCotizacionMovimientos uses: a document with
' tables of formatted cells, and RtfWriter, which writes that document as RTF 1 text (one \trowd row per
' table row, cell borders, widths, alignment, indents, spacing, font size and bold runs).
Imports System.IO
Imports System.Text

Namespace ESCommon

    Public Enum MetricUnit
        Millimeters
    End Enum

    Public NotInheritable Class TwipConverter
        Private Sub New()
        End Sub

        ''' <summary>One millimetre is 1440 / 25.4 twips.</summary>
        Public Shared Function ToTwip(valor As Double, unidad As MetricUnit) As Integer
            Return CInt(Math.Round(valor * 1440 / 25.4))
        End Function
    End Class

End Namespace

Namespace ESCommon.Rtf

    Public Enum RtfTableAlign
        Center
    End Enum

    Public Enum RtfTextAlign
        Left
        Center
        Right
    End Enum

    <Flags>
    Public Enum RtfBorderSetting
        All = 15
    End Enum

    <Flags>
    Public Enum RtfCharacterFormatting
        Bold = 1
    End Enum

    Public Class RtfParagraphFormatting
        Public Property FontSize As Single = 12
        Public Property Align As RtfTextAlign = RtfTextAlign.Left
        Public Property IndentLeft As Integer
        Public Property IndentRight As Integer
        Public Property SpaceAfter As Integer
        Public Property SpaceBefore As Integer

        Public Sub New()
        End Sub

        Public Sub New(fontSize As Single, align As RtfTextAlign)
            Me.FontSize = fontSize
            Me.Align = align
        End Sub
    End Class

    Public Class RtfFormattedText
        Public ReadOnly Property Text As String
        Public ReadOnly Property Formatting As RtfCharacterFormatting

        Public Sub New(text As String, formatting As RtfCharacterFormatting)
            Me.Text = text
            Me.Formatting = formatting
        End Sub
    End Class

    Public MustInherit Class RtfDocumentContentBase
    End Class

    Public Class RtfFormattedParagraph
        Inherits RtfDocumentContentBase

        Public Property Formatting As RtfParagraphFormatting
        Friend ReadOnly Textos As New List(Of RtfFormattedText)
    End Class

    Public Class RtfTableCell
        Inherits RtfFormattedParagraph

        Public Sub AppendText(text As String)
            Textos.Add(New RtfFormattedText(text, 0))
        End Sub

        Public Sub AppendText(text As RtfFormattedText)
            Textos.Add(text)
        End Sub
    End Class

    Public Class RtfTableCellStyle
        Public ReadOnly Property Borders As RtfBorderSetting
        Public ReadOnly Property DefaultParagraphFormatting As RtfParagraphFormatting

        Public Sub New(borders As RtfBorderSetting, formatting As RtfParagraphFormatting)
            Me.Borders = borders
            DefaultParagraphFormatting = formatting
        End Sub
    End Class

    Public Class RtfTableColumn
        ''' <summary>Twips; 0 shares what the table width leaves among the columns without a width.</summary>
        Public Property Width As Integer
    End Class

    Public Class RtfTable
        Inherits RtfDocumentContentBase

        Private ReadOnly _celdas As RtfTableCell(,)

        Public Property Align As RtfTableAlign
        Public Property DefaultCellStyle As RtfTableCellStyle
        Public Property Width As Integer
        Public ReadOnly Property Columns As New List(Of RtfTableColumn)

        Public Sub New(align As RtfTableAlign, columnas As Integer, filas As Integer)
            Me.Align = align
            ReDim _celdas(columnas - 1, filas - 1)
            For c = 0 To columnas - 1
                Columns.Add(New RtfTableColumn)
                For f = 0 To filas - 1
                    _celdas(c, f) = New RtfTableCell
                Next
            Next
        End Sub

        Default Public ReadOnly Property Item(columna As Integer, fila As Integer) As RtfTableCell
            Get
                Return _celdas(columna, fila)
            End Get
        End Property

        Friend ReadOnly Property Filas As Integer
            Get
                Return _celdas.GetLength(1)
            End Get
        End Property
    End Class

    Public Class RtfDocument
        Public ReadOnly Property Contents As New List(Of RtfDocumentContentBase)
    End Class

    Public Class RtfWriter

        Public Sub Write(escritor As TextWriter, documento As RtfDocument)
            escritor.Write("{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}")
            For Each contenido In documento.Contents
                If TypeOf contenido Is RtfTable Then
                    EscribirTabla(escritor, DirectCast(contenido, RtfTable))
                ElseIf TypeOf contenido Is RtfFormattedParagraph Then
                    EscribirParrafo(escritor, DirectCast(contenido, RtfFormattedParagraph), Nothing, "\par")
                End If
            Next
            escritor.Write("}")
        End Sub

        Private Sub EscribirTabla(escritor As TextWriter, tabla As RtfTable)
            Dim sinAncho = tabla.Columns.Where(Function(c) c.Width <= 0).Count()
            Dim resto = Math.Max(0, tabla.Width - tabla.Columns.Sum(Function(c) Math.Max(0, c.Width)))
            Dim estilo = tabla.DefaultCellStyle
            Dim bordes = If(estilo IsNot Nothing AndAlso estilo.Borders = RtfBorderSetting.All,
                            "\clbrdrt\brdrs\brdrw10\clbrdrl\brdrs\brdrw10\clbrdrb\brdrs\brdrw10\clbrdrr\brdrs\brdrw10", "")
            For fila = 0 To tabla.Filas - 1
                escritor.Write("\trowd" & If(tabla.Align = RtfTableAlign.Center, "\trqc", ""))
                Dim borde = 0
                For Each columna In tabla.Columns
                    borde += If(columna.Width > 0, columna.Width, If(sinAncho > 0, resto \ sinAncho, 0))
                    escritor.Write(bordes & "\cellx" & borde)
                Next
                For col = 0 To tabla.Columns.Count - 1
                    EscribirParrafo(escritor, tabla(col, fila), estilo?.DefaultParagraphFormatting, "\cell")
                Next
                escritor.Write("\row")
            Next
        End Sub

        Private Sub EscribirParrafo(escritor As TextWriter, parrafo As RtfFormattedParagraph, porDefecto As RtfParagraphFormatting, fin As String)
            Dim f = If(parrafo.Formatting, If(porDefecto, New RtfParagraphFormatting))
            Dim alineacion = {"\ql", "\qc", "\qr"}(CInt(f.Align))
            escritor.Write("\pard" & If(fin = "\cell", "\intbl", "") & alineacion &
                           "\li" & f.IndentLeft & "\ri" & f.IndentRight & "\sb" & f.SpaceBefore & "\sa" & f.SpaceAfter &
                           "\fs" & CInt(f.FontSize * 2) & " ")
            For Each texto In parrafo.Textos
                Dim negrita = (texto.Formatting And RtfCharacterFormatting.Bold) = RtfCharacterFormatting.Bold
                escritor.Write(If(negrita, "{\b ", "{") & Escapar(texto.Text) & "}")
            Next
            escritor.Write(fin)
        End Sub

        ''' <summary>Backslash and braces are escaped; characters past ASCII go out as \uN?.</summary>
        Private Shared Function Escapar(texto As String) As String
            Dim sb As New StringBuilder
            For Each ch In If(texto, "")
                Select Case ch
                    Case "\"c, "{"c, "}"c
                        sb.Append("\"c).Append(ch)
                    Case Else
                        If AscW(ch) > 127 Then
                            sb.Append("\u").Append(CShort(AscW(ch) - If(AscW(ch) > 32767, 65536, 0))).Append("?"c)
                        Else
                            sb.Append(ch)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class

End Namespace
