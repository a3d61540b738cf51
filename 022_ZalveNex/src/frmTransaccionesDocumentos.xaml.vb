' A WPF user control that lists the transactions recorded for one document sequence within a date
' range, in a grid that can be exported to Excel. The caller sets Documento, Secuencial and the
' date properties before the control loads. The Loaded handler copies those values into the filter
' controls and runs the first query. After that, the search button and the checkbox both rerun
' CargarTransacciones. That method reads the dates back from the controls, calls
' ZalvaBex.ApiFacturacion on a background thread and rebinds the grid.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AlbeNor

Public Class frmTransaccionesDocumentos
    Public Property Documento As String
    Public Property Secuencial As Integer
    ''' <summary>
    ''' The default range is the whole month of Parametros.FechaTrabajo. The start is day 1 of that
    ''' month.
    ''' </summary>
    Public Property FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Day 1 plus one month minus one day always lands on the month's last day, whether that is the
    ''' 28th, 29th, 30th or 31st.
    ''' </summary>
    Public Property FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Passed as the last argument of the query. The chbFiltrar handler sets it before each reload.
    ''' </summary>
    Public Property FechaSistema As Boolean = False

    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is reattached to the
    ''' visual tree. This flag limits setup and the first query to one run.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the rows from the last query that succeeded. A failed query leaves it and the grid
    ''' unchanged.
    ''' </summary>
    Private listaTransacciones As New List(Of ZalvaBex.DocumentoInventarioTran)
    Private Sub CargarImagenesFormulario()
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillaMovimientos()
        Dim columnas As New ListaColumnaGrilla

        ' NameOf ties each column's data key to the property name, so renaming a property keeps
        ' the binding in step.
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.SecDocumento), .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.TipoComp), .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.IdComp), .Titulo = "IdComp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.NumComp), .Titulo = "Consecutivo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.FechaDoc), .Titulo = "Fecha Doc", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.FechaSys), .Titulo = "Fecha Registro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.Usuario), .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.Terminal), .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.Descripcion), .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.Sesion), .Titulo = "Sesion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(ZalvaBex.DocumentoInventarioTran.Version), .Titulo = "Version", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridMovimientos.Columnas = columnas
    End Sub
#Region "Formulario"
    ''' <summary>
    ''' The filter controls must be filled before the query, because CargarTransacciones reads its
    ''' dates from them.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Me.CargarImagenesFormulario()
            Me.CrearGrillaMovimientos()

            ' Inicializacion Configuraciones guardadas Filtro
            txbDocumento.ValordelControl = Documento
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            Await CargarTransacciones()
            txbDocumento.Enfocar()

            cargoForm = True
        End If
    End Sub

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the search button. It does not start a search.
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridMovimientos.ExportarExcel()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "Metodos Privados"
    Private Async Function CargarTransacciones() As Task(Of Boolean)
        ' Reading the controls back keeps the public properties in step with what the user typed.
        ' On the first run they hold the values Loaded just copied in.
        FechaDesde = txbFechaDesde.ValordelControl
        FechaHasta = txbFechaHasta.ValordelControl

        PeldenixCargando.SetCargando(Me, "Cargando Transacciones...")

        ' Task.Run keeps the UI thread free during the call. The result is a pair of an API status
        ' and the list of rows.
        Dim resultadoGet = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetTransaccionesDocumento(Secuencial, Nothing, Nothing, Nothing, FechaDesde, FechaHasta, FechaSistema))

        ' The loading overlay is removed before the status is checked, so it disappears on both
        ' success and error.
        PeldenixCargando.RemoveCargando(Me)

        If resultadoGet.Item1.Resultado = VelraRo.ApiEstado.OK Then
            listaTransacciones = resultadoGet.Item2
            ' Clearing Datos first makes the grid treat the assignment as a change, even if it
            ' would otherwise see the same list reference.
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = listaTransacciones
        Else
            PeldenixMensaje.Mostrar(resultadoGet.Item1.DetalleTexto, "Error Consultando Transacciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' The method always returns True, and none of its callers use the value.
        Return True
    End Function
#End Region

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarTransacciones()
    End Sub

    ''' <summary>
    ''' Both branches reload the data. They differ only in the FechaSistema flag sent to the query.
    ''' </summary>
    Private Async Sub ChbFiltrar_Checked(sender As Object, e As RoutedEventArgs)
        If chbFiltrar.IsChecked.GetValueOrDefault() Then
            FechaSistema = True
            Await CargarTransacciones()
        Else
            FechaSistema = False
            Await CargarTransacciones()
        End If
    End Sub
End Class
