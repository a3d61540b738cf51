' Shows accounting movements from the SIEC interface in a single grid, in either a sales layout or
' a collections layout chosen by two radio buttons. Choosing a layout clears the grid, rebuilds
' its columns and enables the Consultar button. Pressing Consultar fetches rows from
' ApiContabilidad on a background task and binds them to the grid. The voucher list is loaded
' once, when the control is first loaded, and after that the form registers as an observer. It
' reloads the vouchers whenever an ActualizarComprobantes event arrives.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmSincronizarInformacionSiec

    Implements IObserver
    ''' <summary>
    ''' Set on the first Loaded event so that later Loaded events do not repeat the setup. WPF
    ''' raises Loaded again each time the control re-enters the visual tree, and without this guard
    ''' the control would attach itself to Observable more than once.
    ''' </summary>
    Dim cargoForm As Boolean = False

    ''' <summary>
    ''' Only builds the XAML tree here; the button images, the voucher load and the observer
    ''' registration wait for the first Loaded event.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Each icon is a relative pack URI into the AlbeNor assembly's embedded resources, so a
    ''' missing resource fails when the BitmapImage is created.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        ImgBtnConsultar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Sets the grid title and eight columns for sales movements. Numeric and value columns are
    ''' right-aligned, text columns keep the default alignment, and the date is centred.
    ''' </summary>
    Private Sub CrearColumnasVentas()
        gridMovimientos.Titulo = "Movimientos de Ventas SIEC"
        Dim listaColumnas As New ListaColumnaGrilla From {
                New ColumnaGrilla With {
                    .Dato = "ANO",
                    .Titulo = "Año",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "MES",
                    .Titulo = "Mes",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "TIPO",
                    .Titulo = "Tipo",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "CUENTA_CONTABLE",
                    .Titulo = "Cuenta Contable",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "NATURALEZA",
                    .Titulo = "Naturaleza",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "VALOR",
                    .Titulo = "Valor",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado
                },
                New ColumnaGrilla With {
                    .Dato = "CONCNUM",
                    .Titulo = "Concnum",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA_MOVIMIENTO",
                    .Titulo = "Fecha Movimiento",
                     .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                }
            }

        ' The finished list is assigned in one step, replacing whatever columns the grid showed
        ' before.
        gridMovimientos.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Sets the grid title and seventeen columns for collection movements. Alignment is set column
    ''' by column and is not derived from TipoDato: EXTRACTO is Texto yet right-aligned, and
    ''' COMCNUMP is Numero yet centred. Only NOMBRE_BANCO sets AutoAncho.
    ''' </summary>
    Private Sub CrearColumnasReacudos()
        gridMovimientos.Titulo = "Movimientos de Recaudos SIEC"
        Dim listaColumnas As New ListaColumnaGrilla From {
                New ColumnaGrilla With {
                    .Dato = "CD_BANCO",
                    .Titulo = "Código Banco",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "SUCURSAL",
                    .Titulo = "Sucursal",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "EXTRACTO",
                    .Titulo = "Extracto",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "CUENTA_CONTABLE",
                    .Titulo = "Cuenta Contable",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "SIGNO",
                    .Titulo = "Signo",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "VALOR",
                    .Titulo = "Valor",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado
                },
                New ColumnaGrilla With {
                    .Dato = "SBRBRO_PRSPSTAL",
                    .Titulo = "Subrubro Presupuestal",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "COMCNUM",
                    .Titulo = "Comcnum",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA",
                    .Titulo = "Fecha",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                },
                New ColumnaGrilla With {
                    .Dato = "COMCNUMP",
                    .Titulo = "Comcnump",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "NOMBRE_BANCO",
                    .Titulo = "Nombre Banco",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .AutoAncho = True,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA_CONSIGNACION_SIEC",
                    .Titulo = "Fecha Consignación SIEC",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA_CONSIGNACION",
                    .Titulo = "Fecha Consignación",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA_CONTABILIZACION_SIEC",
                    .Titulo = "Fecha Contabilización SIEC",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                },
                New ColumnaGrilla With {
                    .Dato = "NUMERO_COMPROBANTE",
                    .Titulo = "Número Comprobante",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "ESTADO_SIEC",
                    .Titulo = "Estado SIEC",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Texto
                },
                New ColumnaGrilla With {
                    .Dato = "FECHA_ESTADO",
                    .Titulo = "Fecha Estado",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .TipoDato = TipoDatoGrilla.Fecha
                }
            }

        ' Replaces the column list in one assignment, as the sales layout does.
        gridMovimientos.Columnas = listaColumnas
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes this control through the shared window helper; the first argument is passed as
        ' Nothing.
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Clears the rows before the columns, so rows fetched for one layout are never shown under the
    ''' other layout's columns. Columns gets an empty list rather than Nothing.
    ''' </summary>
    Private Sub LimpiarFormulario()
        gridMovimientos.Datos = Nothing
        gridMovimientos.Columnas = New ListaColumnaGrilla()

    End Sub

    ''' <summary>
    ''' Shared handler for the layout radio buttons. It wipes the grid, then builds the chosen
    ''' layout's columns, and the grid stays empty until Consultar is pressed again. Consultar is
    ''' enabled here, so a query can only run after a layout has been picked.
    ''' </summary>
    Private Sub CrearColumnasGrid(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        btnConsultar.IsEnabled = True
        ' IsChecked is a nullable Boolean; in an If, a Nothing value counts as False, so an
        ' indeterminate button builds no columns.
        If rbnSincronizarVentas.IsChecked Then
            CrearColumnasVentas()
        ElseIf rbnSincronizarRecaudos.IsChecked Then
            CrearColumnasReacudos()
        End If
    End Sub

    ''' <summary>
    ''' Only the sales button is inspected. Any state other than sales checked, including neither
    ''' button checked, yields Recaudos.
    ''' </summary>
    Private Function TipoInformacionConsulta() As TipoInformacionSiec
        If rbnSincronizarVentas.IsChecked Then
            Return TipoInformacionSiec.Ventas
        Else
            Return TipoInformacionSiec.Recaudos
        End If
    End Function

    ''' <summary>
    ''' Fetches vouchers for the entry office taken from Parametros.OficinaIngreso. The API call
    ''' runs on a pool thread, and execution resumes on the UI context before txbComprobante is
    ''' touched. The function returns True whether or not the API reported OK; an error status only
    ''' shows a message box.
    ''' </summary>
    Private Async Function CargarCompobantes() As Task(Of Boolean)

        Dim resultadoComprobantes = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True))
        ' Item2 is used only when the status is OK; on failure the current voucher list is
        ' left as it is.
        If resultadoComprobantes.Item1.Resultado = ApiEstado.OK Then
            txbComprobante.ListaDatos = resultadoComprobantes.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoComprobantes.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Chooses the endpoint from the checked radio button, shows a loading overlay while the call
    ''' runs on a background task, then binds the rows or shows the API's error detail. Because the
    ''' whole body sits in one Try, an exception from the API call or from binding removes the
    ''' overlay and is shown as a message instead of leaving the async chain.
    ''' </summary>
    Private Async Function ConsultarDatos() As Task

        Try
            Dim tipoInfo As TipoInformacionSiec = TipoInformacionConsulta()
            PeldenixCargando.SetCargando(Me, $"Cargando Información SIEC")
            Select Case tipoInfo
                Case TipoInformacionSiec.Recaudos
                    ' The API call runs off the UI thread. The Await resumes on the UI context, so
                    ' the grid can be updated directly afterwards.
                    Dim resultado = Await Task.Run(Function() ApiContabilidad.GetInterfazRecaudosSiec())
                    ' Repackages the response as a tuple whose second item is typed as Object
                    ' before it is assigned to gridMovimientos.Datos.
                    Dim copiaResultado = (resultado.Item1, CType(resultado.Item2, Object))
                    ' The overlay is removed before the status check, so it is gone on both the
                    ' success path and the error path before any message box appears.
                    PeldenixCargando.RemoveCargando(Me)
                    If copiaResultado.Item1.Resultado = ApiEstado.OK Then
                        gridMovimientos.Datos = copiaResultado.Item2
                        ' Datos is assigned first and RefrescarDatos is called right after, so the
                        ' grid redraws with the new rows.
                        gridMovimientos.RefrescarDatos()
                    Else
                        PeldenixMensaje.Mostrar(copiaResultado.Item1.DetalleTexto, "Error cargando Información", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                Case TipoInformacionSiec.Ventas
                    ' Same sequence as the collections case, but against the sales endpoint; the
                    ' columns for this layout were built when the sales radio button was chosen.
                    Dim resultado = Await Task.Run(Function() ApiContabilidad.GetInterfazVentasSiec())
                    Dim copiaResultado = (resultado.Item1, CType(resultado.Item2, Object))
                    PeldenixCargando.RemoveCargando(Me)
                    If copiaResultado.Item1.Resultado = ApiEstado.OK Then
                        gridMovimientos.Datos = copiaResultado.Item2
                        gridMovimientos.RefrescarDatos()
                    Else
                        PeldenixMensaje.Mostrar(copiaResultado.Item1.DetalleTexto, "Error cargando Información", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                Case Else
                    PeldenixMensaje.Mostrar("No se encontró el tipo de información a consultar.", "Consultar Información", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Select
        Catch ex As Exception
            ' Removes the overlay here as well, because the exception may have been raised while
            ' it was still shown.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Información", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Function


    ''' <summary>
    ''' Async Sub is required by the event signature, so every failure must be handled inside this
    ''' method. The Try around the voucher load keeps an exception from escaping to the dispatcher.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then
            cargoForm = True
            ' The images are set on first Loaded, not in the constructor, and they come from the
            ' AlbeNor assembly's resources.
            CargarImagenesBotones()
            ' The overlay covers only the voucher load, and it is removed after the Try so that it
            ' clears on both success and failure.
            PeldenixCargando.SetCargando(Me, $"Cargando Comprobantes...")
            Try
                Await CargarCompobantes()
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            PeldenixCargando.RemoveCargando(Me)
            ' Registration happens after the first voucher load has finished, so
            ' ActualizarComprobantes notifications can only arrive once the initial list is in
            ' place.
            Observable.Attach(Me)
        End If

    End Sub

    ''' <summary>
    ''' On ActualizarComprobantes only the voucher list is reloaded; the grid keeps its rows until
    ''' Consultar is pressed again.
    ''' </summary>
    Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        ' Every other event type is ignored. The reload runs the same API call as the first load
        ' but shows no loading overlay.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarCompobantes()
        End Select

    End Sub

    ''' <summary>
    ''' ConsultarDatos handles its own exceptions, so this Async Sub handler only awaits it.
    ''' Repeated clicks are not blocked, and each click starts its own query.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDatos()
    End Sub
End Class
