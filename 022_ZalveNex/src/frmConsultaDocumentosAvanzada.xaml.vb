' Shows a WPF window for finding a document within a date range and returning the chosen one to
' the caller. The Parametro property drives everything. "EN" switches to conversion documents,
' with their own grid, query and selection path. Any other value uses inventory documents filtered
' by the checked radio button. On load, the window sets date bounds and defaults from the working
' date, builds the matching grid, and may preselect a type and query at once. Choosing a row loads
' the full document and closes the window with it; cancel closes it with Nothing.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Partial Public Class frmConsultaDocumentosAvanzada
    ''' <summary>
    ''' Read in Loaded, ConsultarDocumentos and Seleccionar, so it must be set before the window
    ''' loads and left unchanged afterwards.
    ''' </summary>
    Public Property Parametro As String
    ''' <summary>
    ''' Guards UserControl_Loaded so the one-time setup is skipped when Loaded fires again.
    ''' </summary>
    Dim cargoForm = False
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Crea la grilla de salida portipo de documento compras,ventas, inventarios 
    ''' </summary>
    Private Sub CrearGrillaDocumento()
        ' Column layout used for every Parametro except "EN".
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Doc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridDocumentos.Columnas = Columnas

        ' The sort key is the same string as the date column's Dato, so renaming one means
        ' renaming the other.
        gridDocumentos.grid.SortBy("FechaDocumento")


    End Sub

    ''' <summary>
    ''' Crea la grilla de salida para la conversió de documentos
    ''' </summary>
    Private Sub CrearGrillaConversiones()
        ' Replaces the Columnas of the same grid control when Parametro is "EN", matching the
        ' ConversionDocumento items that Seleccionar expects.
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Sec", .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoConId", .Titulo = "Comp", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SecComp", .Titulo = "Num", .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Anulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridDocumentos.Columnas = Columnas
        gridDocumentos.grid.SortBy("Secuencial")
    End Sub

    Private Function UltimoDiaDelMes(ByVal dtmFecha As Date) As Date
        ' Day 0 of the next month rolls back to the last day of this month, and month 13 rolls
        ' into the next year. A February in a leap year gives the 29th, and any December gives the
        ' 31st.
        Return DateSerial(Year(dtmFecha), Month(dtmFecha) + 1, 0)
    End Function
    Private Function PrimerDiaDelMes(ByVal dtmFecha As Date) As Date
        ' Used at load to default the start date to the first of the working month.
        Return DateSerial(Year(dtmFecha), Month(dtmFecha), 1)
    End Function
    ''' <summary>
    ''' valida fecha desde no se cumpla que la fecha inicio sea menor a la final 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim FecIni = txbFechaDesde.ValordelControl
        Dim FecFin = txbFechaHasta.ValordelControl
        ' When the end date is before the start date, the end date is raised to equal it. A start
        ' on the 15th with an end on the 10th leaves both on the 15th.
        If FecFin >= FecIni Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub
    ''' <summary>
    ''' Valida fecha hasta no sea menor a la fecha desde 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        ' Same correction as for the start field: the end date is always the one moved, never the
        ' start date.
        Dim FecIni = txbFechaDesde.ValordelControl
        Dim FecFin = txbFechaHasta.ValordelControl
        If FecFin >= FecIni Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    Private Sub BtnEscoger_Click(sender As Object, e As RoutedEventArgs)
        Seleccionar()
    End Sub

    Private Sub GridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Seleccionar()
    End Sub
    Private Sub Seleccionar()
        ' This branch must match the grid built at load, because ItemSeleccionado is assigned to a
        ' different item type in each branch.
        If Parametro = "EN" Then

            Dim Item As ConversionDocumento = gridDocumentos.ItemSeleccionado
            If Not IsNothing(Item) Then
                ' The loading overlay is not removed here; the window closes right after the
                ' synchronous API call.
                SetCargando(Me, "Cargando Documento...")
                Dim MovsRes = ApiFacturacion.GetConversionDocumentoMovimiento(Item.Secuencial)
                ' Movements are fetched by Secuencial and attached to the selected grid item, and
                ' that same object is returned.
                Item.Movimientos = MovsRes.Item2
                PeldenixVentana.Cerrar(Item, Me)
            End If
        Else

            Dim Item As DocumentoInventarioConsulta = gridDocumentos.ItemSeleccionado
            If Not IsNothing(Item) Then
                SetCargando(Me, "Cargando Documento...")
                ' Inventory documents are reloaded by Secuencial and the item's BD, and the
                ' freshly returned object is handed back instead of the grid row.
                Dim ResDoc = ApiFacturacion.GetDocumentoPorSecuencial(Item.Secuencial, "", 0, Item.BD)
                Dim Retorno As DocumentoInventarioConsulta = ResDoc.Item2
                PeldenixVentana.Cerrar(Retorno, Me)
            End If

        End If

    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing lets the caller tell that no document was chosen.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' deshabilita los radio button según el parametro
    ''' </summary>
    ''' <param name="parametro"></param>
    Private Async Sub DeshabilitarRbn(ByVal parametro As String)
        ' VE and DV both map to the sales radio, and CO and DC both map to purchases; other codes
        ' check nothing.
        If parametro = "VE" Or parametro = "DV" Then
            rbnVentas.IsChecked = True
            rbnVentas.IsEnabled = True
        End If
        If parametro = "CO" Or parametro = "DC" Then
            rbnCompras.IsChecked = True
            rbnCompras.IsEnabled = True
        End If
        If parametro = "TR" Then
            rbnTraslados.IsChecked = True
            rbnTraslados.IsEnabled = True
        End If
        If parametro = "NP" Then
            rbnProduccion.IsChecked = True
            rbnProduccion.IsEnabled = True
        End If

        ' Any non-blank parameter hides the type panel, so the preselected type cannot be changed,
        ' and the query runs immediately. With "EN" no radio is checked, but the conversion branch
        ' does not use the type.
        If Not String.IsNullOrWhiteSpace(parametro) Then
            pnlTipoDocumento.Visibility = Visibility.Collapsed
            Dim resultado = Await ConsultarDocumentos()
            EnfocarControlAsync(gridDocumentos)
            gridDocumentos.Focus()
        End If


    End Sub


    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ' The Boolean result is not inspected; awaiting only keeps the handler from returning
        ' before the query ends.
        Dim resultado = Await ConsultarDocumentos()


    End Sub


    Private Async Function ConsultarDocumentos() As Task(Of Boolean)
        'fechas desde y hasta del formulario

        Dim Resp As ValueTuple(Of ApiResponse, List(Of DocumentoInventarioConsulta))

        Dim fechadesde As New DateTime
        Dim fechahasta As New DateTime
        Dim tip As String = ""
        fechadesde = DateTime.Now
        fechahasta = DateTime.Now
        Date.TryParse(txbFechaDesde.ValordelControl, fechadesde)
        Date.TryParse(txbFechaHasta.ValordelControl, fechahasta)


        'traigo los docuemtno de entradas salida de acuerdo al radio seleccionado
        'muestro en la grilla los resultados 
        If rbnVentas.IsChecked Then tip = "VE"
        ' Checks run in this order, so if several radios were checked the last match would win;
        ' with none checked, tip stays empty.
        If rbnEntradas.IsChecked Then tip = "EN"
        If rbnSalidas.IsChecked Then tip = "SA"
        If rbnDevCompras.IsChecked Then tip = "DC"
        If rbnDevVentas.IsChecked Then tip = "DV"
        If rbnTraslados.IsChecked Then tip = "TR"
        If rbnAjusteInv.IsChecked Then tip = "NA"

        If rbnCompras.IsChecked Then tip = "CO"
        If rbnProduccion.IsChecked Then tip = "NP"
        If rbnConsumo.IsChecked Then tip = "NC"


        ' Parametro, not the radio buttons, chooses which API is called; the radio value only
        ' filters the inventory search.
        If Parametro <> "EN" Then
            SetCargando(Me, "Consultando Datos...")
            ' Run on a worker thread so the window stays responsive; every filter except the dates
            ' and type is passed as Nothing.
            Resp = Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(fechadesde, fechahasta, Nothing,
                                                        tip, Nothing, Nothing, Nothing, Nothing, Nothing))
            RemoveCargando(Me)
            ' On failure the error detail is shown and the grid keeps whatever it displayed
            ' before.
            If Resp.Item1.Resultado = ApiEstado.Ok Then
                gridDocumentos.Datos = Resp.Item2
            Else
                PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            SetCargando(Me, "Consultando Datos...")
            ' The round trip through ToShortDateString and CDate drops the time of day, so an
            ' afternoon timestamp becomes midnight of the same day.
            Dim Resp1 = Await Task.Run(Function() ApiFacturacion.GetConversionDocumento(0, CDate(fechadesde.ToShortDateString), CDate(fechahasta.ToShortDateString), False))
            RemoveCargando(Me)
            If Resp1.Item1.Resultado = ApiEstado.Ok Then
                ' An empty result clears the grid by setting Nothing; a non-Ok response leaves the
                ' grid unchanged and shows no message.
                If Resp1.Item2.Count > 0 Then
                    gridDocumentos.Datos = Resp1.Item2
                Else
                    gridDocumentos.Datos = Nothing
                End If
            End If
        End If


        ' Always returns True, whichever branch ran and whether or not the API call succeeded.
        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'coloca las fechas en forma predeterminada
        'fecha desde en 01 del mes de la fecha de trabajo
        'fecha hasta la fecha de trabajo
        'crea las grillas
        If Not cargoForm Then
            ' By default both date fields are limited to the working year, from January 1 to
            ' December 31.
            txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)

            'cargo los años para permitir que las fechas pueden ser mas alla del año de trabajo
            If Parametro = "VE" Or Parametro = "CO" Then
                SetCargando(Me, "Cargando Parametros...")
                ' Only VE and CO look up the company's years, so only they can reach back into the
                ' previous year.
                Dim rsp = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
                RemoveCargando(Me)
                If rsp.Item1.Resultado = ApiEstado.Ok Then
                    Dim lst = rsp.Item2
                    ' If the company has the previous year, both minimums move to January 1 of
                    ' year Y−1 for a working year Y, while the maximums stay at December 31 of
                    ' year Y.
                    If lst.Where(Function(año) año.Año = Parametros.FechaTrabajo.Year - 1).Count > 0 Then
                        txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year - 1, 1, 1)
                        txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year - 1, 1, 1)
                    End If
                End If
            End If
            ' Same Parametro test as in ConsultarDocumentos and Seleccionar, keeping grid columns,
            ' data and item type in step.
            If Parametro <> "EN" Then
                CrearGrillaDocumento()
            Else
                CrearGrillaConversiones()
            End If

            ' For a working date on the 18th, the range defaults from the 1st through the 18th of
            ' that month.
            txbFechaDesde.ValordelControl = PrimerDiaDelMes(Parametros.FechaTrabajo)
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

            ' DeshabilitarRbn is Async Sub and not awaited, so focusing below runs while its query
            ' may still be in progress.
            DeshabilitarRbn(Parametro)
            EnfocarControlAsync(gridDocumentos)
            gridDocumentos.Focus()
            ' Set only after every step above has run, including the awaited year lookup.
            cargoForm = True
        End If

    End Sub
End Class
