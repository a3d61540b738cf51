' Shows an inventory document that is being returned, together with the return documents already
' recorded against it. On load, the nested grid is built first. If DocumentoDevolver is set, its
' header fields are copied into the text boxes. ListaDocDevueltos is then filtered to the rows
' tied to this document, and their ValorTotal is summed to give the returned and still-available
' amounts. Both properties must be set by the caller before Loaded fires. Cancel closes the popup.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor
Public Class frmPopUpDocumentosDevuelto
    ''' <summary>
    ''' Backing field for the document shown in the header. When it is Nothing, the load handler
    ''' leaves every box and label empty, but the grid columns are still built.
    ''' </summary>
    Private _DocumentoDevolver As DocumentoInventarioConsulta
    Public Property DocumentoDevolver() As DocumentoInventarioConsulta
        Get
            Return Me._DocumentoDevolver
        End Get
        Set(ByVal Value As DocumentoInventarioConsulta)
            Me._DocumentoDevolver = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds every candidate return document. Only the rows linked to DocumentoDevolver are shown,
    ''' so the caller may pass a wider list. It must not be Nothing when DocumentoDevolver is set,
    ''' because the query at load reads it without a check.
    ''' </summary>
    Private _ListaDocDevueltos As List(Of DocumentoInventario)
    Public Property ListaDocDevueltos() As List(Of DocumentoInventario)
        Get
            Return _ListaDocDevueltos
        End Get
        Set(Value As List(Of DocumentoInventario))
            _ListaDocDevueltos = Value
        End Set
    End Property

    ''' <summary>
    ''' CrearGrillaDevoluciones runs before the data is assigned, so the columns and detail grid
    ''' exist when Datos is set below.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaDevoluciones()
        If Not IsNothing(DocumentoDevolver) Then
            TxbIdTercero.ValordelControl = DocumentoDevolver.Tercero
            txbNombre.ValordelControl = DocumentoDevolver.NombreTercero
            txbTipoDoc.ValordelControl = DocumentoDevolver.TipoDocumento
            txbNombreDoc.ValordelControl = DocumentoDevolver.Doc
            txbFechaDoc.ValordelControl = DocumentoDevolver.FechaDocumento
            txbValorTotalDoc.ValordelControl = DocumentoDevolver.TotalCalculado

            ' Keeps only the documents whose DocumentoDevolucion equals the Secuencial of the
            ' document being returned. If that is 57, only rows with DocumentoDevolucion = 57
            ' remain.
            Dim listaDocDevueltosSecuencial As List(Of DocumentoInventario) = (From S In ListaDocDevueltos Where S.DocumentoDevolucion = DocumentoDevolver.Secuencial).ToList
            ' Summing an empty list gives 0, so with no prior returns the returned label reads
            ' $0.00 and the available amount equals the full total.
            Dim valorDevuelto As Decimal = listaDocDevueltosSecuencial.Sum(Function(S) S.ValorTotal)
            lbValorDevuelto.Text = valorDevuelto.ToString("$#,##0.00")
            ' Available equals the total minus the returned amount. For example, 1,000.00 minus
            ' 250.00 shows $750.00. If returns exceed the total, the result is negative and is
            ' shown with a leading minus sign.
            lbValorDisponible.Text = (DocumentoDevolver.TotalCalculado - valorDevuelto).ToString("$#,##0.00")
            GridDocDevueltos.Datos = listaDocDevueltosSecuencial
        End If
    End Sub
    ''' <summary>
    ''' Each Dato value is the property read from a DocumentoInventario row. Valor, ValorIva and
    ''' ValorTotal are formatted as currency and right-aligned.
    ''' </summary>
    Private Sub CrearGrillaDevoluciones()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "TipoDocumento", .Titulo = "Tipo Doc."})
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AutoAncho = True})
        lista.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Doc.", .TipoDato = TipoDatoGrilla.Fecha})
        lista.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor IVA", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total Doc.", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Total Mov ", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        GridDocDevueltos.Columnas = lista
        ' Each row expands into a nested grid fed from its Movimientos field, using the columns
        ' built by CrearGrillaMovimientos.
        GridDocDevueltos.GrillaDetalleCampo = "Movimientos"
        GridDocDevueltos.GrillaDetalle = CrearGrillaMovimientos()
    End Sub
    ''' <summary>
    ''' Every detail column shares the same two brushes, so nested movement rows stand apart in
    ''' color from the outer document rows.
    ''' </summary>
    Private Function CrearGrillaMovimientos() As PeldenixGrilla
        Dim grid As New PeldenixGrilla
        Dim colorFondo As New Media.SolidColorBrush() With {.Color = Media.Color.FromRgb(246, 247, 230)}
        Dim colorTexto As New Media.SolidColorBrush() With {.Color = Media.Color.FromRgb(112, 14, 30)}
        Dim lista As ListaColumnaGrilla
        lista = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "Item", .Titulo = "Item", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 40},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "Producto", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "NombreProducto", .Titulo = "Descripcion", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "CantidadPresentacion", .Titulo = "Cant Pres", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 60},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 60},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "ValorVenta", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 80},
            New ColumnaGrilla With {.ColorTexto = colorTexto, .ColorFondo = colorFondo, .Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 80}
        }
        grid.Columnas = lista
        Return grid
    End Function
    ''' <summary>
    ''' Closes this popup through PeldenixVentana, passing Nothing as the first argument.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
