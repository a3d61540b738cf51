' Lets the user filter the records returned by ApiPos.GetCajaItemsEliminados by cash box, cashier
' and date range, and shows them in a grid. On first load it sets the button icons, builds the
' grid columns, and loads the cashier list and then the cash box list behind a loading indicator.
' It then sets both dates to the working date and registers with Observable, so later
' notifications reload those lists. A search parses the filter fields and queries the API on a
' background task. The list and grid are replaced only on an Ok result; otherwise the error detail
' is shown, and Limpiar resets the filters and empties the grid.
Imports System.Collections.Generic
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports DradeNo
Imports AlbeNor

Public Class frmItemsEliminados
    Implements IObserver

    ''' <summary>
    ''' Holds the last successful search result; Buscar replaces it and Limpiar resets it to an
    ''' empty list, and neither changes it in place.
    ''' </summary>
    Dim ListaItemsEliminados As New List(Of CajaItemsEliminados)
    ''' <summary>
    ''' Each column binds through NameOf to a CajaItemsEliminados property, so renaming a property
    ''' breaks the build instead of leaving a blank column; the finished set is handed to the grid
    ''' in one assignment.
    ''' </summary>
    Private Sub CrearGrillaItemsEliminados()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Login), .Titulo = "Login", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Caja), .Titulo = "Caja", .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.NombreCaja), .Titulo = "Nombre Caja", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Cajero), .Titulo = "Cajero", .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.NombreCajero), .Titulo = "Nombre Cajero", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.FechaVentas), .Titulo = "Fecha Ventas", .TipoDato = TipoDatoGrilla.Fecha,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.FechaSrv), .Titulo = "Fecha Evento", .TipoDato = TipoDatoGrilla.FechaHora,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Aprobo), .Titulo = "Aprobo", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Producto), .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Cantidad), .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Valor is the only column with a fixed width of 160 and right alignment, and it uses the
        ' currency data type.
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CajaItemsEliminados.Valor), .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        gridItemsEliminados.Columnas = Columnas
    End Sub
    Private Sub CargarImagenesFormulario()
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Keeps the range ordered by moving the end date, never the start: with start 10 and end 5,
    ''' end becomes 10.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        If FechaHasta >= FechaDesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub
    ''' <summary>
    ''' Applies the same rule as the start-date handler, so an end date earlier than the start is
    ''' snapped up to the start.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        If FechaHasta >= FechaDesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub
    ''' <summary>
    ''' Sets both dates back to the working date, empties the grid immediately without a new search,
    ''' and returns focus to the cash box field.
    ''' </summary>
    Private Sub Limpiar()
        txbCaja.ValordelControl = Nothing
        txbCajero.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo
        ListaItemsEliminados = New List(Of CajaItemsEliminados)
        gridItemsEliminados.Datos = Nothing
        txbCaja.Enfocar()
    End Sub
    ''' <summary>
    ''' Guards UserControl_Loaded, which WPF can raise again when the control is re-shown, so setup
    ''' and Observable.Attach run only once.
    ''' </summary>
    Private cargoForm As Boolean
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Enter only moves focus to the search button; the search still needs a click.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub
    ''' <summary>
    ''' DateTime.TryParse and Integer.TryParse overwrite their output even on failure, so an
    ''' unparsable date becomes DateTime.MinValue rather than Date.Now, and an empty or invalid code
    ''' becomes 0.
    ''' </summary>
    Private Async Function Buscar() As Task(Of Boolean)
        Dim FechaDesde, FechaHasta As DateTime
        FechaDesde = Date.Now
        FechaHasta = Date.Now
        Dim CodigoCaja As Integer = 0
        Dim CodigoCajero As Integer = 0
        DateTime.TryParse(txbFechaDesde.ValordelControl, FechaDesde)
        DateTime.TryParse(txbFechaHasta.ValordelControl, FechaHasta)
        Integer.TryParse(txbCaja.ValordelControl, CodigoCaja)
        Integer.TryParse(txbCajero.ValordelControl, CodigoCajero)

        ' The API call runs on a worker thread to keep the UI responsive. Item1 of the returned
        ' tuple carries the status and Item2 carries the list.
        Dim ResultadoLista = Await Task.Run(Function() ApiPos.GetCajaItemsEliminados(FechaDesde, FechaHasta, CodigoCaja, CodigoCajero))
        If ResultadoLista.Item1.Resultado = ApiEstado.Ok Then
            ListaItemsEliminados = ResultadoLista.Item2
            ' Clearing Datos first makes the next assignment a change from Nothing, even if the
            ' same list reference comes back.
            gridItemsEliminados.Datos = Nothing
            gridItemsEliminados.Datos = ListaItemsEliminados
        Else
            PeldenixMensaje.Mostrar(ResultadoLista.Item1.DetalleTexto(), "Error Buscando Items Eliminados", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        ' Returns True on success and on failure alike; a failure is reported only through the
        ' message box.
        Return True
    End Function
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Buscar()
    End Sub
    ''' <summary>
    ''' Cashiers load before cash boxes, each awaited, so the indicator text follows the progress.
    ''' Observable is attached only after both initial loads, so no reload notification can overlap
    ''' them.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaItemsEliminados()
        PeldenixCargando.SetCargando(Me, "Cargando Cajeros...")
        Await CargarListaCajeros()
        PeldenixCargando.SetText("Cargando Cajas", Me)
        Await CargarListaCajas()
        PeldenixCargando.RemoveCargando(Me)
        txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo
        Observable.Attach(Me)
        txbCaja.Enfocar()
        cargoForm = True
    End Sub
    ''' <summary>
    ''' Because this is Async Sub, the caller cannot await the reload; any other event type is
    ''' ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCajas
                Await CargarListaCajas()
            Case TiposEventosObservables.ActualizarCajeros
                Await CargarListaCajeros()
        End Select
    End Sub
    ''' <summary>
    ''' On failure the previous lookup data of txbCaja is kept and the error is shown; the function
    ''' returns True either way.
    ''' </summary>
    Private Async Function CargarListaCajas() As Task(Of Boolean)
        Dim ListadeCajas = Await Task.Run(Function() ApiPos.GetCajas(0, 0, Nothing, 0))
        If ListadeCajas.Item1.Resultado = ApiEstado.Ok Then
            txbCaja.ListaDatos = ListadeCajas.Item2
        Else
            PeldenixMensaje.Mostrar(ListadeCajas.Item1.DetalleTexto(), "Error consultando las cajas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Works like CargarListaCajas: on failure the lookup data of txbCajero is left unchanged and
    ''' the error is shown.
    ''' </summary>
    Private Async Function CargarListaCajeros() As Task(Of Boolean)
        Dim ListadeCajeros = Await Task.Run(Function() ApiPos.GetCajero(0))
        If ListadeCajeros.Item1.Resultado = ApiEstado.Ok Then
            txbCajero.ListaDatos = ListadeCajeros.Item2
        Else
            PeldenixMensaje.Mostrar(ListadeCajeros.Item1.DetalleTexto(), "Error consultando los cajeros", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
End Class
