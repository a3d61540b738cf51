' Lets the user correct the costs on sales documents for one office and product, from a start date
' onward. On load, the office and product pickers are filled. Searching fills ListaDocumentosCosto
' with cost rows. Calculating gives each VE row a new cost from the running unit cost of the rows
' before it, then fetches each VE document and writes those costs into its movements.
' Recalculating saves the patched documents in ListaDocumentosGuarda, so search, calculate and
' recalculate must run in that order; calculate enables recalculate and disables itself.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor
Imports BelneLio
Imports ZalvaBex
Imports VelraRo

''' <summary>
''' Popup form; its two lists carry state between the search, calculate and save steps.
''' </summary>
Public Class frmPopUpCorregirCostos

    ''' <summary>
    ''' Rows returned by the search; CalcularCostos writes NuevoCosto into these same objects, and
    ''' the grid shows them.
    ''' </summary>
    Private ListaDocumentosCosto As New List(Of ConsultaCostosDocumentos)
    ''' <summary>
    ''' Fetched VE documents whose movement costs were overwritten; btnRecalcularCostos_Click saves
    ''' exactly this list.
    ''' </summary>
    Private ListaDocumentosGuarda As New List(Of DocumentoInventario)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub CrearGridDocumentos()
        ' NuevoCosto is the only column whose value this form writes, in CalcularCostos.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "SecDoc", .Titulo = "DocSec", .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Tipodoc", .Titulo = "TipoDoc", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "DC", .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Actualizado", .Titulo = "Actualizado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Contabilizado", .Titulo = "Contabilizado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Fechadoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Costo", .Titulo = "Costo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "NuevoCosto", .Titulo = "CostoNuevo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }
        Me.GridDocumentosCostos.Columnas = columnas
    End Sub

    Private Sub btnCalcularCostoMov_Click(sender As Object, e As RoutedEventArgs)
        ' CalcularCostos is an Async Sub, so this handler returns before the document fetch it
        ' starts has finished.
        CalcularCostos()
    End Sub

    ''' <summary>
    ''' Returns the form to its state before a search: both lists emptied, grid and total cleared,
    ''' filters reset.
    ''' </summary>
    Private Sub Limpiar()
        ListaDocumentosGuarda = New List(Of DocumentoInventario)
        ListaDocumentosCosto = New List(Of ConsultaCostosDocumentos)

        lbTotalCosto.Text = 0
        Me.GridDocumentosCostos.Datos = Nothing

        ' Restores the button order, so recalculate stays disabled until a new calculation.
        btnRecalcularCostos.IsEnabled = False
        btnCalcularCostoMov.IsEnabled = True

        txbProducto.ValordelControl = Nothing
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        ' The start date defaults to the first day of the month of Parametros.FechaTrabajo, as it
        ' does on load.
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)

        txbOficina.Enfocar()
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Called only at the end of CalcularCostos, after NuevoCosto has been set on every row; it
    ''' returns True on every path.
    ''' </summary>
    Private Async Function TraeDatosDocumentosVenta() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Aplicando Calculo y Consultando Datos de los Documentos...")
        ' Only VE rows are fetched. A document listed on several rows is fetched and added once,
        ' and each of its rows corrects that same copy. Documents whose fetch does not return OK
        ' are left out of the save list.
        Dim documentosTraidos As New Dictionary(Of String, DocumentoInventario)
        For Each item In Me.ListaDocumentosCosto
            If item.Tipodoc = "VE" Then
                ' SecDoc is the key, so rows of the same document share one fetched copy.
                Dim clave As String = $"{item.SecDoc}"
                Dim documento As DocumentoInventario = Nothing
                If Not documentosTraidos.TryGetValue(clave, documento) Then
                    ' The API call runs on the thread pool; the Await resumes on the UI thread, so
                    ' the lists are only touched from there.
                    Dim docVenta = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(item.SecDoc, "", 0, Nothing))
                    If docVenta.Item1.Resultado = ApiEstado.OK Then
                        documento = docVenta.Item2
                        documentosTraidos.Add(clave, documento)
                        Me.ListaDocumentosGuarda.Add(documento)
                    End If
                End If
                If documento IsNot Nothing Then
                    For Each articulo In documento.Movimientos
                        ' Every movement whose Item matches the row gets the row's NuevoCosto, so
                        ' movements that share an Item all receive the same cost.
                        If articulo.Item = item.Item Then
                            articulo.Costo = item.NuevoCosto
                        End If
                    Next
                End If
            End If
        Next
        PeldenixCargando.RemoveCargando(Me)
        Return True
    End Function


    ''' <summary>
    ''' Does nothing while ListaDocumentosGuarda is empty, which is the case before a calculation or
    ''' when no VE document was fetched.
    ''' </summary>
    Private Async Sub btnRecalcularCostos_Click(sender As Object, e As RoutedEventArgs)
        If Me.ListaDocumentosGuarda.Count > 0 Then
            Dim mensaje As String = ""
            For i = 0 To Me.ListaDocumentosGuarda.Count - 1
                Dim docVenta = Me.ListaDocumentosGuarda(i)
                ' Each document is saved with automatic numbering off and Contabilizar set to
                ' True.
                Dim request = New RequestDocumentoInventario With {.Documento = docVenta, .NumeroDocumentoAutomatico = False, .Contabilizar = True}
                Dim resp As (ApiResponse, DocumentoInventario)
                PeldenixCargando.SetCargando(Me, "Guardando Documentos...")
                resp = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(request))
                PeldenixCargando.RemoveCargando(Me)
                ' Only an Error result adds to the message; the loop goes on to the next document
                ' either way.
                If resp.Item1.Resultado = ApiEstado.Error Then
                    mensaje &= resp.Item1.DetalleTexto
                End If
            Next
            ' With no errors the form is cleared. Otherwise the lists are kept, so another click
            ' saves every document in the list again.
            If String.IsNullOrWhiteSpace(mensaje) Then
                PeldenixMensaje.Mostrar("Proceso Terminado.", "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Limpiar()
            Else
                PeldenixMensaje.Mostrar(mensaje, "Error Guardando Documentos", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The office value is set only after CargarOficinas has filled the office list, and SetText
    ''' reuses the same loading overlay for the product load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGridDocumentos()
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        PeldenixCargando.SetText("Cargando Productos...", Me)
        Await CargarProductos()
        PeldenixCargando.RemoveCargando(Me)

        Me.txbOficina.Enfocar()

        Me.txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    End Sub

    ''' <summary>
    ''' Returns True whether or not the load worked; a failure only shows the API's message.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If resp.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The product list is replaced only when the API returns at least one product; an empty result
    ''' keeps the current list.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            If resp.Item2.Count > 0 Then
                Me.txbProducto.ListaDatos = resp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Checks office, product and start date, collects every problem into one message, and flags
    ''' each bad control before querying.
    ''' </summary>
    Private Async Sub btnBuscarCostos_Click(sender As Object, e As RoutedEventArgs)
        Dim oficina As Integer
        Dim productoId = Me.txbProducto.ValordelControl
        Dim fechaDesde = Me.txbFechaDesde.ValordelControl
        Dim mensaje As String = ""

        ' TryParse leaves oficina at 0 when the text is empty or not a number, so both cases count
        ' as no office.
        Integer.TryParse(Me.txbOficina.ValordelControl, oficina)

        If oficina = 0 Then
            Me.txbOficina.TieneErrorControl = True
            mensaje = "Debe seleccionar una oficina." & vbNewLine
        End If

        If String.IsNullOrWhiteSpace(productoId) Then
            Me.txbProducto.TieneErrorControl = True
            mensaje &= "-Debe seleccionar un Producto." & vbNewLine
        End If

        If IsNothing(fechaDesde) Then
            Me.txbFechaDesde.TieneErrorControl = True
            mensaje &= "-Debe Elegir una fecha de inicio. "
        End If

        If String.IsNullOrWhiteSpace(mensaje) Then
            PeldenixCargando.SetCargando(Me, "Consultando Documentos...")
            Dim resp = Await Task.Run(Function() ApiFacturacion.GetBusquedaCostosCorrecion(oficina, productoId, fechaDesde))
            PeldenixCargando.RemoveCargando(Me)

            If resp.Item1.Resultado = ApiEstado.OK Then
                ' The list is replaced on an OK response. On any other result the previous rows
                ' are cleared and the error is shown.
                Me.ListaDocumentosCosto = resp.Item2
                If Me.ListaDocumentosCosto.Count > 0 Then
                    Me.GridDocumentosCostos.Datos = Me.ListaDocumentosCosto
                Else
                    PeldenixMensaje.Mostrar("No existe documentos..", "Informacion", MessageBoxButton.OK, MessageBoxImage.Error)
                    Me.GridDocumentosCostos.Datos = Nothing
                    txbFechaDesde.Enfocar()
                End If
            Else
                Me.ListaDocumentosCosto = New List(Of ConsultaCostosDocumentos)
                Me.ListaDocumentosGuarda = New List(Of DocumentoInventario)
                Me.GridDocumentosCostos.Datos = Nothing
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Walks the rows in the order returned and keeps a running unit cost. Example: CO 10 units at
    ''' 1000 sets the unit cost to 100; VE 3 gets 300; CO 5 at 600 sets it to 120; VE 2 gets 240;
    ''' the total is 540.
    ''' </summary>
    Private Async Sub CalcularCostos()
        If Me.ListaDocumentosCosto.Count > 0 Then
            ' The save list is rebuilt, so documents from an earlier calculation are dropped
            ' before TraeDatosDocumentosVenta refills it.
            Me.ListaDocumentosGuarda = New List(Of DocumentoInventario)

            Me.GridDocumentosCostos.Datos = Nothing
            Dim costoUnitario As Decimal = 0
            Dim totalCosto As Decimal = 0

            For i = 0 To Me.ListaDocumentosCosto.Count - 1
                Dim doc = Me.ListaDocumentosCosto(i)
                ' The unit cost is seeded from the first row with a quantity, and again from any
                ' later row while it is still zero. Every type gives Costo divided by Cantidad.
                If costoUnitario = 0 AndAlso doc.Cantidad <> 0 Then
                    ' Math.Round with two digits uses the framework's default midpoint rounding,
                    ' which rounds to even.
                    costoUnitario = Math.Round(doc.Costo / doc.Cantidad, 2)
                End If
                If doc.Tipodoc = "CO" Then
                    ' CO rows set the unit cost for the rows after them and contribute nothing to
                    ' the total.
                    doc.NuevoCosto = 0
                    If doc.Cantidad <> 0 Then
                        costoUnitario = Math.Round(doc.Costo / doc.Cantidad, 2)
                    End If
                ElseIf doc.Tipodoc = "VE" Then
                    doc.NuevoCosto = Math.Round(costoUnitario * doc.Cantidad, 2)
                End If
                ' Rows that are neither CO nor VE keep whatever NuevoCosto they already hold, and
                ' that value still adds to the total.
                totalCosto += doc.NuevoCosto

            Next
            Me.GridDocumentosCostos.Datos = Me.ListaDocumentosCosto
            ' The format puts a dollar sign and thousands separators before two decimals, so 540
            ' shows as $540.00.
            Me.lbTotalCosto.Text = totalCosto.ToString("$#,##0.00")

            Me.btnRecalcularCostos.IsEnabled = True
            Me.btnCalcularCostoMov.IsEnabled = False

            ' Recalculate is enabled before this fetch finishes, while the save list is still
            ' being filled.
            Await TraeDatosDocumentosVenta()
        End If
    End Sub
End Class
