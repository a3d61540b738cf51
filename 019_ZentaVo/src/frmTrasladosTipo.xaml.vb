' Maintains transfer types in one screen. The list is fetched from ApiContabilidad into a grid and
' a cached list, a record is picked by double-click or by typing its code, and the edited fields
' are saved or deleted through the same API, after which the form clears and reloads.
' UserControl_Loaded runs the one-time setup: grid columns, icons, types, then accounts, then the
' Observable subscription. LimpiarFormulario is the shared reset after clear, save and delete.
' Saving raises ActualizarTrasladoTipo for other observers, while this form reacts only to
' ActualizarCuentas, by reloading accounts.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports DevExpress.XtraReports.UI

Public Class frmTrasladosTipo
    Implements IObserver

#Region "Propiedades"
    ''' <summary>
    ''' Filled from the controls by GetTrasladoTipo and sent to the save call. LimpiarFormulario
    ''' replaces it with a new instance.
    ''' </summary>
    Private TrasladoTipoActual As New TrasladosTipo
    ''' <summary>
    ''' The row last loaded into the controls. Delete uses its Tipo and acts only when that value is
    ''' above zero.
    ''' </summary>
    Private TrasladoTipoBusquedaActual As New TrasladosTipoBusqueda
    ''' <summary>
    ''' The result of the last CargarTraslados. The grid shows this same list, and the code lookup
    ''' in TxbCodigoTipo_SaleControl searches it.
    ''' </summary>
    Private listaTrasladosTipo As New List(Of TrasladosTipoBusqueda)
    ''' <summary>
    ''' Lets the Loaded handler do its setup once. WPF can raise Loaded again when the control
    ''' re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean = False
#End Region

#Region "Metodos"
    ''' <summary>
    ''' These are relative pack URIs into resources of the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names the row property that the column shows. Of the eight columns, only
    ''' Descripcion sets AutoAncho, and only Confirma is boolean.
    ''' </summary>
    Private Sub CrearGrillaTipoTraslados()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Clase", .Titulo = "Clase", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Codigo Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Confirma", .Titulo = "Confirma", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridTiposTraslados.Columnas = listaColumnas
    End Sub
#End Region

#Region "Eventos"

#Region "Formulario"
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' The API call runs synchronously between SetCargando and RemoveCargando. On success the form
    ''' clears and reloads, and observers are notified. On failure the message is shown and the
    ''' fields keep their values, so the user can correct them and retry.
    ''' </summary>
    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim nuevoTipo As TrasladosTipo = GetTrasladoTipo()
            If Not IsNothing(nuevoTipo) Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim result = ApiContabilidad.GuardarTrasladoTipo(nuevoTipo)
                PeldenixCargando.RemoveCargando(Me)
                ' The API returns a tuple. Item1 carries the status and detail text.
                If result.Item1.Resultado = ApiEstado.Ok Then
                    LimpiarFormulario()
                    Observable.Notify(TiposEventosObservables.ActualizarTrasladoTipo)
                Else
                    PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                End If
            End If
        Catch ex As Exception
            ' Removes the loading overlay when the API throws, so it does not stay on screen.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Mensaje de PELDENIX")
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. The form is cleared whether the delete succeeds or the API
    ''' reports an error.
    ''' </summary>
    Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        Try
            If TrasladoTipoBusquedaActual.Tipo > 0 Then
                If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el tipo de traslado Actual.", "Confirmacion", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Eliminando Tipo de Traslado...")
                    Dim resultadoEliminar = ApiContabilidad.EliminarTrasladoTipo(CInt(TrasladoTipoBusquedaActual.Tipo))
                    PeldenixCargando.RemoveCargando(Me)
                    If resultadoEliminar.Item1.Resultado = ApiEstado.Ok Then
                        LimpiarFormulario()
                    Else
                        PeldenixMensaje.Mostrar(resultadoEliminar.Item1.DetalleTexto, "Error")
                        LimpiarFormulario()
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Mensaje de PELDENIX")
        End Try
    End Sub

    ''' <summary>
    ''' When the code box loses focus, the cached list is searched for that code. On a match, the
    ''' record fills the controls and the code is locked, so the next save targets that record. With
    ''' no match the form is left as is, so a new code can be entered. Exceptions are ignored.
    ''' </summary>
    Private Sub TxbCodigoTipo_SaleControl(sender As Object, e As EventArgs)
        Try
            Dim tipo = txbCodigoTipo.ValordelControl
            If Not String.IsNullOrWhiteSpace(tipo) Then
                If Not IsNothing(listaTrasladosTipo) Then
                    Dim listaTipot As List(Of TrasladosTipoBusqueda) = (From t In listaTrasladosTipo
                                                                        Where t.Tipo = tipo).ToList
                    If listaTipot.Count > 0 Then
                        ' If several rows share the code, the first one wins.
                        SetTipoTraslodoBusqueda(listaTipot(0))
                        txbCodigoTipo.SoloLectura = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name. Inside this method, TrasladoTipoActual is
    ''' the row passed in, and the TrasladosTipo field is not touched. The combos are positioned by
    ''' value using CodigoClase and Estado.
    ''' </summary>
    Private Sub SetTipoTraslodoBusqueda(TrasladoTipoActual As TrasladosTipoBusqueda)
        Try
            Me.TrasladoTipoBusquedaActual = TrasladoTipoActual
            txbCodigoTipo.ValordelControl = Me.TrasladoTipoBusquedaActual.Tipo
            txbNombreTraslado.ValordelControl = Me.TrasladoTipoBusquedaActual.Nombre
            txbCuenta.ValordelControl = Me.TrasladoTipoBusquedaActual.Cuenta
            txbDescripcion.ValordelControl = Me.TrasladoTipoBusquedaActual.Descripcion
            cbxclaseRecursos.SelectedValue = Me.TrasladoTipoBusquedaActual.CodigoClase
            cbxEstado.SelectedValue = Me.TrasladoTipoBusquedaActual.Estado
            chxRequiereConfirma.IsChecked = Me.TrasladoTipoBusquedaActual.Confirma
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites every field of the same TrasladoTipoActual instance on each call. IsChecked is
    ''' nullable, so .Value throws when the box is indeterminate, and that error is shown through
    ''' the catch.
    ''' </summary>
    Private Function GetTrasladoTipo() As TrasladosTipo
        Try
            TrasladoTipoActual.Tipo = txbCodigoTipo.ValordelControl
            TrasladoTipoActual.NombreTipo = txbNombreTraslado.ValordelControl
            TrasladoTipoActual.Cuenta = txbCuenta.ValordelControl
            TrasladoTipoActual.Descripcion = txbDescripcion.ValordelControl
            TrasladoTipoActual.Clase = cbxclaseRecursos.SelectedValue
            TrasladoTipoActual.Estado = cbxEstado.SelectedValue
            TrasladoTipoActual.Confirma = chxRequiereConfirma.IsChecked.Value
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Mensaje de PELDENIX")
            Return Nothing
        End Try
        ' If reading a control throws partway (a type code above 255, say), the error is shown and
        ' Nothing comes back, so a half-filled instance is never saved.
        Return TrasladoTipoActual
    End Function
#End Region

#Region "Grilla"
    ''' <summary>
    ''' Loads the selected row into the editor and locks the code, in the same way as a matching
    ''' typed code.
    ''' </summary>
    Private Sub GridTiposTraslados_SeleccionaItemDobleClick(sender As Object, e As System.Windows.Input.KeyEventArgs)
        Try
            Dim tipoBuscadoObjeto As TrasladosTipoBusqueda = gridTiposTraslados.ItemSeleccionado
            If Not IsNothing(tipoBuscadoObjeto) Then
                SetTipoTraslodoBusqueda(tipoBuscadoObjeto)
                txbCodigoTipo.SoloLectura = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Async Function CargarCuentas() As Task(Of Boolean)
        ' Runs on the thread pool so the window stays responsive. Item2 becomes the account
        ' control's data source, and the result is always True.
        Dim resultAcuenta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        Me.txbCuenta.ListaDatos = resultAcuenta.Item2
        Return True
    End Function
#End Region

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Any error while closing is ignored.
            PeldenixVentana.Cerrar(Nothing, Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built from the grid's current rows, so it matches what the user sees.
        Dim reporte As XtraReport = Await ReportHelper.GetReporteFromGrilla(Me.gridTiposTraslados, "Reporte de Tipos de Traslados", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    ''' <summary>
    ''' Being Async Sub, this returns to its caller at the first Await. In BtnGuardar_Click,
    ''' Observable.Notify can therefore run before the list reload finishes. The code box is set to
    ''' Nothing while the other text boxes get empty strings.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        Try
            txbCodigoTipo.ValordelControl = Nothing
            txbNombreTraslado.ValordelControl = ""
            txbDescripcion.ValordelControl = ""
            txbCuenta.ValordelControl = ""
            cbxclaseRecursos.SelectedItem = Nothing
            cbxEstado.SelectedItem = Nothing
            txbCodigoTipo.SoloLectura = False
            chxRequiereConfirma.IsChecked = False
            ' Fresh instances keep the next save or delete from reusing the previous record.
            TrasladoTipoActual = New TrasladosTipo
            TrasladoTipoBusquedaActual = New TrasladosTipoBusqueda
            txbCodigoTipo.Enfocar()
            PeldenixCargando.SetCargando(Me, "Cargando Traslados...")
            ' Reloads the list so that saves and deletes show up in the grid and in the code
            ' lookup.
            Await CargarTraslados()
            PeldenixCargando.RemoveCargando(Me)
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub
#End Region

#Region "Inicio Formulario"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            ' Columns are defined before the data is assigned. Types load before accounts, and
            ' Attach comes only after both loads, so notifications raised earlier are not
            ' received.
            CrearGrillaTipoTraslados()
            CargarImagenesBotones()
            PeldenixCargando.SetCargando(Me, "Cargando Traslados...")
            Await CargarTraslados()
            ' Changes the text of the overlay already shown instead of opening a new one.
            PeldenixCargando.SetText("Cargando Cuentas", Me)
            Await CargarCuentas()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            Me.cargoForm = True
            txbCodigoTipo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' ActualizarTrasladoTipo, which this form raises itself, falls into Case Else. The type list
    ''' is refreshed through LimpiarFormulario, not through this handler.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case Else : Return
        End Select
    End Sub

    Private Async Function CargarTraslados() As Task(Of Boolean)
        ' Runs on the thread pool. The cached list and the grid are given the same list object, so
        ' the code lookup matches the grid rows.
        Dim resultTraslados = Await Task.Run(Function() ApiContabilidad.GetTrasladosTipoBusqueda())
        listaTrasladosTipo = resultTraslados.Item2
        Me.gridTiposTraslados.Datos = listaTrasladosTipo
        Return True
    End Function
#End Region

End Class
