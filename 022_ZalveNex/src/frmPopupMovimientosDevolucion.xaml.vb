' Lets the user pick sales movements to return, filtered by the query options the caller supplies.
' On load it limits both date pickers to the company's years, or to the working year if that
' lookup fails, then fills the dates from the caller's options and runs a first search. Each
' search copies the picker dates back into OpcionesConsulta, rebuilds the grid columns and loads
' movements on a background thread. Continue closes the window with the ticked rows from the
' grid's filtered data, and Cancel closes it with Nothing. OpcionesConsulta must be assigned
' before the control loads, because Loaded reads it.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

''' <summary>
''' Pop-up that lists sales movements for a document type in a date range and returns the ticked
''' ones to the caller through PeldenixVentana.Cerrar.
''' </summary>
Public Class frmPopupMovimientosDevolucion

    ''' <summary>
    ''' These filters are passed to the movements query, and Consultar overwrites its two dates with
    ''' the picker values, so the caller's object keeps the last range searched.
    ''' </summary>
    Public Property OpcionesConsulta As OpcionesConsultaMovimientos
    ''' <summary>
    ''' When above zero, each movement whose DocSecuencial equals this value is ticked after every
    ''' successful search; zero or a negative value ticks nothing.
    ''' </summary>
    Public Property SecDocumento As Integer

    ''' <summary>
    ''' This is reassigned only when the movements query answers OK.
    ''' </summary>
    Dim ListaMovimientosVentas As List(Of MovimientosVentas)

    ''' <summary>
    ''' Keeps the range in order when leaving the start date: if the end is earlier, the end is
    ''' raised to the start, e.g. start 10 Mar and end 1 Mar give an end of 10 Mar.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        If FechaHasta >= FechaDesde Then
            Exit Sub
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as the start handler, so leaving an end date earlier than the start
    ''' replaces the end with the start; the start date never moves.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        If FechaHasta >= FechaDesde Then
            Exit Sub
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Builds the column set that binds grid cells to row properties by the Dato name. It runs on
    ''' load and again before every search.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim listaColumnas As New ListaColumnaGrilla
        ' This is the only editable column, and the Seleccionado flag it sets is what Continue
        ' collects.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "Agregar", .TipoDato = TipoDatoGrilla.Booleano, .Editable = True})

        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tipo",
                                                    .Titulo = "Tipo",
                                                    .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoNombre",
                                                .Titulo = "Documento",
                                                .TipoDato = TipoDatoGrilla.Texto,
                                                .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Comprobante",
                                                    .Titulo = "Comprobante",
                                                    .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDoc",
                                                    .Titulo = "Fecha",
                                                    .TipoDato = TipoDatoGrilla.Fecha,
                                                   .AlineacionHeader = HorizontalAlignment.Center})

        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega",
                                                    .Titulo = "Bod",
                                                    .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto",
                                                    .Titulo = "Producto",
                                                    .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        ' Only the product name column sizes itself to its content.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ProductoNombre",
                                                    .Titulo = "Nombre Producto",
                                                    .AutoAncho = True,
                                                   .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PresentaNombre",
                                                    .Titulo = "Pres.",
                                                    .TipoDato = TipoDatoGrilla.Texto,
                                                    .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion",
                                                    .Titulo = "Cant.",
                                                    .TipoDato = TipoDatoGrilla.Numero,
                                                   .AlineacionHeader = HorizontalAlignment.Center,
                                                   .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal",
                                                    .Titulo = "Valor",
                                                    .TipoDato = TipoDatoGrilla.Moneda,
                                                   .AlineacionHeader = HorizontalAlignment.Center,
                                                   .Alineacion = HorizontalAlignment.Right})

        gridMovimientosVentas.Columnas = listaColumnas
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub


    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing instead of a list is how the caller can tell a cancel from a
        ' selection.
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The order matters: columns first, then picker limits, then the caller's dates, so the dates
    ''' are applied inside the new limits before the first search.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaMovimientos()

        PeldenixCargando.SetCargando(Me, "Cargando Lista Años...")
        ' The year lookup runs off the UI thread behind a loading overlay, and the overlay is
        ' removed after the await.
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Item1.Resultado = ApiEstado.OK Then
            Dim ListaAños As List(Of EmpresaAñoDatabase) = resultado.Item2
            ' The first and last entries set the bounds, so the list is taken as ordered by year;
            ' years 2019 to 2023 give 1 Jan 2019 to 31 Dec 2023.
            Dim PrimerAño = ListaAños.First
            Dim UltimoAño = ListaAños.Last

            txbFechaDesde.ValorMinimo = New Date(PrimerAño.Año, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(UltimoAño.Año, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(PrimerAño.Año, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(UltimoAño.Año, 12, 31)
        Else
            ' If the lookup fails, the limits fall back to the working date's year, e.g. a working
            ' date in 2024 allows 1 Jan 2024 to 31 Dec 2024.
            txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        End If

        ' A year of 1991 or earlier, such as an unset Date, counts as no date, so the picker keeps
        ' its own value.
        If OpcionesConsulta.FechaDesde.Year > 1991 Then txbFechaDesde.ValordelControl = OpcionesConsulta.FechaDesde
        If OpcionesConsulta.FechaHasta.Year > 1991 Then txbFechaHasta.ValordelControl = OpcionesConsulta.FechaHasta

        Consultar()
    End Sub

    ''' <summary>
    ''' Because this is Async Sub, callers cannot await it, and the search finishes after they
    ''' return.
    ''' </summary>
    Private Async Sub Consultar()
        ' Without a document type, nothing is queried and the grid is left as it was.
        If IsNothing(OpcionesConsulta.TipoDocumento) Then
            PeldenixMensaje.Mostrar("Seleccione un tipo de decumento primero", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' The picker values are written back before validation, so the options hold them even if
        ' the check below fails.
        OpcionesConsulta.FechaDesde = CDate(txbFechaDesde.ValordelControl)
        OpcionesConsulta.FechaHasta = CDate(txbFechaHasta.ValordelControl)

        ' Both dates must fall after 1991, and the non-short-circuit And evaluates both sides.
        If OpcionesConsulta.FechaDesde.Year > 1991 And OpcionesConsulta.FechaHasta.Year > 1991 Then
            CrearGrillaMovimientos()

            PeldenixCargando.SetCargando(Me, "Consultando Movimientos...")
            Await ConsultarMovimientos()
            PeldenixCargando.RemoveCargando(Me)
        Else
            PeldenixMensaje.Mostrar("La fecha desde y fecha hasta son obligatorias", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


    ''' <summary>
    ''' Always returns True; a failed query only shows the API's error text. The trailing zeros,
    ''' Nothing values and False fill the query's remaining parameters with fixed values.
    ''' </summary>
    Public Async Function ConsultarMovimientos() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetMovimientosVentas(OpcionesConsulta.FechaDesde,
                                                                                     OpcionesConsulta.FechaHasta,
                                                                                     OpcionesConsulta.TipoDocumento,
                                                                                     OpcionesConsulta.Tercero,
                                                                                     OpcionesConsulta.Producto,
                                                                                     OpcionesConsulta.Bodega,
                                                                                     OpcionesConsulta.Oficina,
                                                                                     0, 0, Nothing, Nothing, Nothing, False, Nothing, Nothing))
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ListaMovimientosVentas = Resultado.Item2
            ' Pre-ticking happens on the new list before it is bound, so the grid shows the marked
            ' row at once.
            If SecDocumento > 0 Then
                For Each documento In ListaMovimientosVentas
                    If documento.DocSecuencial = SecDocumento Then documento.Seleccionado = True
                Next
            End If
            gridMovimientosVentas.Datos = ListaMovimientosVentas
            gridMovimientosVentas.Titulo = "Movimientos de" & OpcionesConsulta.NombreDescriptivo
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Cargando Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Collects the ticked rows and closes the window with them, or keeps it open with a message
    ''' when none are ticked.
    ''' </summary>
    Private Async Sub BtnContinuar_Click(sender As Object, e As RoutedEventArgs)
        Dim listaSeleccionados As New List(Of MovimientosVentas)
        ' The column filter row is hidden first, and a 100 ms wait runs off the UI thread before
        ' the filtered data is read.
        gridMovimientosVentas.MostrarFiltroColumnas = False
        Await Task.Run(Sub() Thread.Sleep(100))
        ' Rows are read from the grid's filtered view, not from ListaMovimientosVentas, so the
        ' result follows what the grid currently holds.
        Dim resultadosFiltrados = gridMovimientosVentas.GetDatosFiltrados(Of MovimientosVentas)
        For Each Docum In resultadosFiltrados
            If Docum.Seleccionado Then listaSeleccionados.Add(Docum)
        Next

        ' An empty selection never closes the window, so a list returned to the caller always has
        ' at least one movement.
        If listaSeleccionados.Count > 0 Then
            AlbeNor.PeldenixVentana.Cerrar(listaSeleccionados, Me)
        Else
            PeldenixMensaje.Mostrar("No se ha seleccionado ningun movimiento", "Invalido", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub
End Class
