' A WPF user control for maintaining product configurations (ProductoConfiguracionIND) and the
' fields that belong to each one (ProductoConfiguracionINDCampos). On the first Loaded event it
' builds both grids and their context menus. It then loads every field, every configuration and
' the catalog tables on background tasks. Selecting a configuration row fills the configuration
' editor, and focusing one filters the cached field list into the field grid. Saving a
' configuration of type 3 or 4 also creates predefined fields, and fields of those configurations
' are refused by the add and delete paths. Changes are announced through Observable, and
' catalog-table events received back reload the catalog list.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports ZalvaBex.ApiFacturacion
Imports AlbeNor
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports BelneLio
Imports BelneLio.ApiGeneral

''' <summary>
''' Implementing IObserver lets UserControl_Loaded attach this control to Observable so
''' UpdateFromObservable receives events.
''' </summary>
Public Class frmProductoIndividualizadoConfiguraciones
  Implements IObserver

  'INSTANCIANDO OBJETOS NECESARIOS
  Dim ConfiguracionActual As New ProductoConfiguracionIND
  ''' <summary>
  ''' Holds either the row last picked in gridCampos or the blank object from LimpiarCampo.
  ''' GetCampoIND overwrites its properties in place, so properties it already carries, such as
  ''' CodigoCampo, go to the save unchanged.
  ''' </summary>
  Dim CampoActual As New ProductoConfiguracionINDCampos
  ''' <summary>
  ''' A batch buffer. It is cleared before each set of predefined fields, filled by
  ''' AgregarCampoPredeterminado, then walked to save each entry.
  ''' </summary>
  Dim CamposMeterPredetermiandos As New List(Of ProductoConfiguracionINDCampos)
  ''' <summary>
  ''' Guards UserControl_Loaded so grid setup, handler wiring and the initial queries run once, even
  ''' when WPF raises Loaded again after the control re-enters the visual tree.
  ''' </summary>
  Dim cargoForm As Boolean
  ''' <summary>
  ''' The last list returned by CargarConfiguraciones. The field add and delete paths look up a
  ''' configuration's type here by code, and QuitarConfiguracionSeleccionado edits it locally after
  ''' a delete.
  ''' </summary>
  Dim ListaConfiguraciones As New List(Of ProductoConfiguracionIND)
  ''' <summary>
  ''' Holds the fields of all configurations, fetched in one call with GetProductoCampoIND(0, 0).
  ''' CargarProductoCamposIND filters this cache instead of querying per configuration.
  ''' </summary>
  Dim ListaCamposIND As New List(Of ProductoConfiguracionINDCampos)


  'CARGA LOS ICONOS DE LOS BOTONES Y TITULO
#Region "Carga"

  Private Sub CargarImagenesFormulario()
    ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
  End Sub

#End Region


  'CREACION Y CARGA DE LAS GRILLAS
#Region "Creacion de Grillas"
  Private Sub CrearGrillaConfiguraciones()
    Dim columnas As New ListaColumnaGrilla
    columnas.Add(New ColumnaGrilla With {.Dato = "CodigoConfiguracion", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "NombreConfiguracion", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
    columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    gridConfiguraciones.Columnas = columnas
  End Sub

  Private Sub CrearGrillaCampos()
    Dim columnas As New ListaColumnaGrilla
    columnas.Add(New ColumnaGrilla With {.Dato = "CodigoCampo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "NombreCampo", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
    columnas.Add(New ColumnaGrilla With {.Dato = "TipoDatoNombre", .Titulo = "Tipo Dato", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "Largo", .Titulo = "Largo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "UsaCatalogo", .Titulo = "Catalogo", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "NombreTablaCatalogo", .Titulo = "Nombre Tabla", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "Unico", .Titulo = "Es Unico", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "Imprime", .Titulo = "Imprime", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "Derecha", .Titulo = "A la Derecha", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
    gridCampos.Columnas = columnas
  End Sub

  ''' <summary>
  ''' Both context-menu items use the same icon. Their handlers call the same removal methods as the
  ''' Delete-key handlers, so menu and keyboard behave identically.
  ''' </summary>
  Private Sub CrearBotonesGrilla()
    Dim MenuQuitarCampo As New BarButtonItem With {.Content = "Quitar Campo",
        .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
      }
    AddHandler MenuQuitarCampo.ItemClick, AddressOf MenuQuitarCampo_ItemClick
    gridCampos.AccionesMenu.Add(MenuQuitarCampo)

    Dim MenuQuitarConfig As New BarButtonItem With {.Content = "Quitar Configuracion",
        .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
      }
    AddHandler MenuQuitarConfig.ItemClick, AddressOf MenuQuitarConfig_ItemClick
    gridConfiguraciones.AccionesMenu.Add(MenuQuitarConfig)
  End Sub

  ''' <summary>
  ''' Filters the cache by configuration code: for Configuracion = 5 only fields whose Configuracion
  ''' is 5 appear. Where is lazy and bound to the list object current at call time, so after
  ''' CargarCampos replaces ListaCamposIND this must be called again. Datos is cleared first so the
  ''' grid drops the previous set before taking the new one.
  ''' </summary>
  Private Sub CargarProductoCamposIND(Configuracion As Integer)
    If Not IsNothing(ListaCamposIND) Then
      Dim ListaCampos = ListaCamposIND.Where(Function(c) c.Configuracion = Configuracion)
      gridCampos.Datos = Nothing
      gridCampos.Datos = ListaCampos
    End If
  End Sub

#End Region


  ''' <summary>
  ''' Catalog and unique are mutually exclusive. Checking catalog clears unique, forces the data
  ''' type to 0 and locks the combo, and unchecking unlocks it. ChbUnico_Checked enforces the
  ''' reverse direction.
  ''' </summary>
  Private Sub ChbCatalogo_Checked(sender As Object, e As RoutedEventArgs)
    If chbCatalogo.IsChecked Then
      txbCatalogo.IsEnabled = True
      chbUnico.IsChecked = False
      cbxTipoDato.ValordelControl = 0
      cbxTipoDato.IsEnabled = False
    Else
      txbCatalogo.IsEnabled = False
      cbxTipoDato.IsEnabled = True
    End If

  End Sub

  Private Sub ChbUnico_Checked(sender As Object, e As RoutedEventArgs)
    If chbUnico.IsChecked Then
      chbCatalogo.IsChecked = False
    End If
  End Sub

  ''' <summary>
  ''' Left/right placement only matters when the field is printed, so turning printing off clears
  ''' and disables the placement box.
  ''' </summary>
  Private Sub ChbImprimeDocumentos_Checked(sender As Object, e As RoutedEventArgs)
    If chbImprimeDocumentos.IsChecked Then
      chbDerechaDocumento.IsEnabled = True
    Else
      chbDerechaDocumento.IsChecked = False
      chbDerechaDocumento.IsEnabled = False
    End If
  End Sub
  ''' <summary>
  ''' Only the label changes here; the stored value is still the IsChecked flag read by GetCampoIND.
  ''' </summary>
  Private Sub ChbDerechaDocumento_Checked(sender As Object, e As RoutedEventArgs)
    If chbDerechaDocumento.IsChecked Then
      chbDerechaDocumento.Content = "A la Derecha del Documento"
    Else
      chbDerechaDocumento.Content = "A la Izquierda del Documento"
    End If
  End Sub
  'SECCION DE GRILLAS
#Region "Grillas"

  ''' <summary>
  ''' Only name, type and status are copied; the configuration code stays in the object held by
  ''' ConfiguracionActual.
  ''' </summary>
  Private Sub SetConfiguracionIND(Configuracion As ProductoConfiguracionIND)
    txbDescripcionConfiguracion.ValordelControl = Configuracion.NombreConfiguracion
    cbxTipoConfiguracion.ValordelControl = Configuracion.TipoConfiguracion
    cbxEstado.ValordelControl = Configuracion.Estado
  End Sub

  Private Sub GridConfiguraciones_SeleccionaItem(sender As Object, e As EventArgs)
    If Not IsNothing(gridConfiguraciones.ItemSeleccionado) Then
      ' Keeping the selected object as ConfiguracionActual makes a later save write back into it,
      ' carrying its existing CodigoConfiguracion.
      ConfiguracionActual = gridConfiguraciones.ItemSeleccionado
      SetConfiguracionIND(ConfiguracionActual)
    End If

  End Sub

  ''' <summary>
  ''' The catalog box is set after unique, and the placement box after printing. When the check
  ''' handlers above react to these changes, catalog wins over unique and placement is not cleared
  ''' by a later printing change.
  ''' </summary>
  Private Sub SetCampoIND(Campo As ProductoConfiguracionINDCampos)
    txbNombreCampo.ValordelControl = Campo.NombreCampo
    cbxTipoDato.ValordelControl = Campo.TipoDato
    txbLargo.ValordelControl = Campo.Largo
    chbUnico.IsChecked = Campo.Unico
    chbCatalogo.IsChecked = Campo.UsaCatalogo
    txbCatalogo.ValordelControl = Campo.TablaCatalogo
    chbImprimeDocumentos.IsChecked = Campo.Imprime
    chbDerechaDocumento.IsChecked = Campo.Derecha
  End Sub

  Private Sub GridCampos_SeleccionaItem(sender As Object, e As EventArgs)
    If Not IsNothing(gridCampos.ItemSeleccionado) Then
      CampoActual = gridCampos.ItemSeleccionado
      SetCampoIND(CampoActual)
    End If
  End Sub
#End Region
  'SE OBTIENE LOS DATOS DEL CONTROL Y SE INGRESAN EN EL OBJETO
#Region "Obtener"
  ''' <summary>
  ''' Writes into the existing ConfiguracionActual rather than a new object. A grid-selected
  ''' configuration keeps its code, while after LimpiarConfiguracion the object is new.
  ''' </summary>
  Private Function GetConfiguracionIND() As ProductoConfiguracionIND

    ConfiguracionActual.NombreConfiguracion = txbDescripcionConfiguracion.ValordelControl
    ConfiguracionActual.TipoConfiguracion = cbxTipoConfiguracion.ValordelControl
    ConfiguracionActual.Estado = cbxEstado.ValordelControl

    Return ConfiguracionActual
  End Function

  ''' <summary>
  ''' Restores the same defaults UserControl_Loaded sets (type "0", status "V") and replaces
  ''' ConfiguracionActual so the selected row's object is no longer edited.
  ''' </summary>
  Private Sub LimpiarConfiguracion()
    ConfiguracionActual = New ProductoConfiguracionIND

    txbDescripcionConfiguracion.ValordelControl = ""
    cbxTipoConfiguracion.ValordelControl = "0"
    cbxEstado.ValordelControl = "V"
  End Sub

  ''' <summary>
  ''' Only queues a field in CamposMeterPredetermiandos; nothing is sent to the API until
  ''' BtnAgregarConfiguracion_Click walks the buffer.
  ''' </summary>
  Private Sub AgregarCampoPredeterminado(ByVal NumItemConfiguracion As Short, ByVal NombreCampo As String, ByVal TipoDato As Short, ByVal Largo As Short,
                                           ByVal UsaCatalogo As Boolean, ByVal Unico As Boolean, ByVal NomTablaCatalago As String,
                                           ByVal Imprime As Boolean, ByVal Derecha As Boolean
                                           )
    Dim nuevoCampo As New ProductoConfiguracionINDCampos

    nuevoCampo.Configuracion = NumItemConfiguracion
    nuevoCampo.NombreCampo = NombreCampo
    nuevoCampo.TipoDato = TipoDato
    nuevoCampo.Largo = Largo
    nuevoCampo.UsaCatalogo = UsaCatalogo
    nuevoCampo.Unico = Unico
    nuevoCampo.TablaCatalogo = NomTablaCatalago
    nuevoCampo.Imprime = Imprime
    nuevoCampo.Derecha = Derecha
    CamposMeterPredetermiandos.Add(nuevoCampo)
  End Sub

  ''' <summary>
  ''' Precondition: a configuration must be selected in gridConfiguraciones, because its code is
  ''' read without a null check. BtnAgregarCampo_Click checks this before calling.
  ''' </summary>
  Private Function GetCampoIND() As ProductoConfiguracionINDCampos
    Dim Configuracionseleccionada As ProductoConfiguracionIND = gridConfiguraciones.ItemSeleccionado

    CampoActual.Configuracion = Configuracionseleccionada.CodigoConfiguracion
    CampoActual.NombreCampo = txbNombreCampo.ValordelControl
    CampoActual.TipoDato = cbxTipoDato.ValordelControl
    CampoActual.Largo = txbLargo.ValordelControl
    CampoActual.UsaCatalogo = chbCatalogo.IsChecked
    CampoActual.Unico = chbUnico.IsChecked
    CampoActual.TablaCatalogo = txbCatalogo.ValordelControl
    CampoActual.Imprime = chbImprimeDocumentos.IsChecked
    CampoActual.Derecha = chbDerechaDocumento.IsChecked
    Return CampoActual

  End Function

  ''' <summary>
  ''' Replacing CampoActual ensures the next GetCampoIND starts from an object without the previous
  ''' field's identifying values.
  ''' </summary>
  Private Sub LimpiarCampo()
    CampoActual = New ProductoConfiguracionINDCampos

    txbNombreCampo.ValordelControl = ""
    cbxTipoDato.ValordelControl = "0"
    txbLargo.ValordelControl = "0"
    chbUnico.IsChecked = False
    chbCatalogo.IsChecked = False
    txbCatalogo.ValordelControl = ""
    chbImprimeDocumentos.IsChecked = False
    chbDerechaDocumento.IsChecked = False
  End Sub

  ''' <summary>
  ''' Clears both editors only; grid contents and selections are left as they are.
  ''' </summary>
  Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
    LimpiarConfiguracion()
    LimpiarCampo()
  End Sub

#End Region

#Region "Temporales"
  'PARA CIERRE TEMPORAL DEL FORMUARIO
  Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
    PeldenixVentana.Cerrar(Nothing, Me)
  End Sub

#End Region

#Region "Eliminar Registro"
  Private Sub MenuQuitarCampo_ItemClick(sender As Object, e As ItemClickEventArgs)
    QuitarCampoSeleccionado()
  End Sub

  Private Sub MenuQuitarConfig_ItemClick(sender As Object, e As ItemClickEventArgs)
    QuitarConfiguracionSeleccionado()
  End Sub

  ''' <summary>
  ''' The Delete key takes the same path as the "Quitar Campo" menu item, including the type 3/4
  ''' guard.
  ''' </summary>
  Private Sub GridCampos_PresionaTecla(sender As Object, e As KeyEventArgs)
    If e.Key = Key.Delete Then
      QuitarCampoSeleccionado()
    End If
  End Sub

  Private Sub GridConfiguraciones_PresionaTecla(sender As Object, e As KeyEventArgs)
    If e.Key = Key.Delete Then
      QuitarConfiguracionSeleccionado()
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Focusing a configuration clears both editors, which also replaces ConfiguracionActual and
  ''' CampoActual, then shows that configuration's fields from the cache without a server call.
  ''' </summary>
  Private Sub gridConfiguraciones_EnfocaItem(sender As Object, e As EventArgs)
    Dim configuracionSeleccionada As ProductoConfiguracionIND = gridConfiguraciones.ItemSeleccionado
    If Not IsNothing(configuracionSeleccionada) Then
      LimpiarCampo()
      LimpiarConfiguracion()
      CargarProductoCamposIND(configuracionSeleccionada.CodigoConfiguracion)
    End If

  End Sub


  'PARA CARGAR LA GRILLA CON CATALOGOS
#Region "Consulta"

  ''' <summary>
  ''' GetTablas runs off the UI thread and returns a tuple: Item1 carries the status and message,
  ''' Item2 the data. Always returns True, even on failure after showing the error, so callers only
  ''' await completion.
  ''' </summary>
  Private Async Function CargarCatalogos() As Task(Of Boolean)

    Dim apiCatalogos = Await Task.Run(Function() GetTablas(0, "", True))
    If apiCatalogos.Item1.Resultado = ApiEstado.OK Then
      txbCatalogo.ListaDatos = apiCatalogos.Item2
    Else
      PeldenixMensaje.Mostrar(apiCatalogos.Item1.DetalleTexto, "Error Consultando Catalogos", MessageBoxButton.OK, MessageBoxImage.Error)
    End If
    Return True
  End Function

  ''' <summary>
  ''' An empty result sets Datos to Nothing rather than an empty list. On failure
  ''' ListaConfiguraciones and the grid keep their previous contents.
  ''' </summary>
  Private Async Function CargarConfiguraciones() As Task(Of Boolean)
    Dim apiConfig = Await Task.Run(Function() GetProductoConfiguracionIND(0, Nothing))
    If apiConfig.Item1.Resultado = ApiEstado.OK Then
      ListaConfiguraciones = apiConfig.Item2
      If ListaConfiguraciones.Count > 0 Then
        gridConfiguraciones.Datos = ListaConfiguraciones
      Else
        gridConfiguraciones.Datos = Nothing
      End If
    Else
      PeldenixMensaje.Mostrar(apiConfig.Item1.DetalleTexto, "Error Consultando Configuraciones", MessageBoxButton.OK, MessageBoxImage.Error)
    End If

    Return True

  End Function

  ''' <summary>
  ''' Replaces the whole field cache but does not touch gridCampos; callers refresh it with
  ''' CargarProductoCamposIND. On failure the old cache is kept.
  ''' </summary>
  Private Async Function CargarCampos() As Task(Of Boolean)
    Dim ApiCampos = Await Task.Run(Function() GetProductoCampoIND(0, 0))
    If ApiCampos.Item1.Resultado = ApiEstado.OK Then
      ListaCamposIND = ApiCampos.Item2
    Else
      PeldenixMensaje.Mostrar(ApiCampos.Item1.DetalleTexto, "Error Consultando Campos", MessageBoxButton.OK, MessageBoxImage.Error)
    End If
    Return True
  End Function

#End Region

  'PARA GUARDAR LOS DATOS
#Region "Guardar"


  ''' <summary>
  ''' A blank or whitespace-only name only flags the text box and saves nothing. Otherwise the
  ''' configuration is saved, predefined fields are created for types 3 and 4, and the caches reload
  ''' before observers are notified.
  ''' </summary>
  Private Async Sub BtnAgregarConfiguracion_Click(sender As Object, e As RoutedEventArgs)
    If Not String.IsNullOrWhiteSpace(txbDescripcionConfiguracion.ValordelControl) Then
      ConfiguracionActual = GetConfiguracionIND()

      PeldenixCargando.SetCargando(Me, "Guardando...")
      Dim apiTupla = Await Task.Run(Function() GuardarProductoConfiguracionIND(ConfiguracionActual))

      PeldenixCargando.RemoveCargando(Me)
      If apiTupla.Item1.Resultado = ApiEstado.OK Then
        'SE CONSULTA SI EL TIPO DE CONFIGURACION CREADO TIENE CAMPOS PREDETERMINADOS
        If {3, 4}.Contains(ConfiguracionActual.TipoConfiguracion) Then
          PeldenixCargando.SetCargando(Me, "Creando Campos Predeterminados...")
          Dim ResultadoCampos As Boolean = True
          Dim ContinuarCreacionCampos = True
          ' Uses the code returned by the save, which identifies the configuration just stored. If
          ' it already has fields, such as on a re-save of an existing type 3 or 4 configuration,
          ' no predefined fields are added, so they are not duplicated.
          Dim CamposExistentes = Await Task.Run(Function() GetProductoCampoIND(0, apiTupla.Item2.CodigoConfiguracion))
          If CamposExistentes.Item2.Count > 0 Then
            PeldenixCargando.RemoveCargando(Me)
            ContinuarCreacionCampos = False
          End If

          If ContinuarCreacionCampos Then
            CamposMeterPredetermiandos.Clear()
            Dim tipoconfig As Integer = ConfiguracionActual.TipoConfiguracion
            Select Case tipoconfig
              Case "3"
                ' Type 3 needs the catalog table named "cl_unidad_medidafl"; its Codigo becomes
                ' TablaCatalogo of the first field, which is flagged UsaCatalogo. If the table is
                ' absent or its code is empty, none of the five fields are created and a message
                ' is shown.
                Dim UnidadesMT = Await Task.Run(Function() GetTablas(0, "", Nothing))
                Dim UnidMedidaMT = UnidadesMT.Item2.FirstOrDefault(Function(p) p.NombreTabla = "cl_unidad_medidafl")
                If Not UnidMedidaMT Is Nothing AndAlso Not String.IsNullOrEmpty(UnidMedidaMT.Codigo) Then
                  AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Unidad De Medida", 0, 0, True, False, CStr(UnidMedidaMT.Codigo), False, False)
                  AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Numero Consignacion del Despacho", 1, 0, False, False, "", False, False)
                  AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Numero Consignacion Interno", 0, 0, False, False, "", False, False)
                  AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Valor total Consignacion", 0, 0, False, False, "", False, False)
                  AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Cantidad Mercancia Transportada", 1, 0, False, False, "", False, False)

                  ' Fields are saved one by one. A failure or exception only sets ResultadoCampos
                  ' to False, so the remaining fields are still attempted and one summary message
                  ' follows the loop.
                  For Each campoPredeterminado As ProductoConfiguracionINDCampos In CamposMeterPredetermiandos
                    Try
                      Dim ApiTuplaCampo = Await Task.Run(Function() GuardarProductoCampoIND(campoPredeterminado))
                      ' AndAlso keeps the flag False once any save has failed, e.g. True, False,
                      ' True ends as False.
                      ResultadoCampos = ResultadoCampos AndAlso ApiTuplaCampo.Item1.Resultado = ApiEstado.OK
                    Catch ex As Exception
                      PeldenixMensaje.Mostrar(ex.Message, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                      ResultadoCampos = False
                    End Try
                  Next

                  If Not ResultadoCampos Then
                    PeldenixMensaje.Mostrar("Los datos no se pudieron cargar correctamente", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                  End If
                Else
                  PeldenixMensaje.Mostrar("Los datos no se pudieron cargar correctamente, no existe la tabla", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
              Case "4"
                ' Type 4 needs no catalog lookup; its two fields are queued directly.
                AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Numero Cedula Del Agente", 1, 0, False, False, "", False, False)
                AgregarCampoPredeterminado(apiTupla.Item2.CodigoConfiguracion, "Dv del Agente", 1, 0, False, False, "", False, False)

                For Each campoPredeterminado As ProductoConfiguracionINDCampos In CamposMeterPredetermiandos
                  Try
                    Dim ApiTuplaCampo = Await Task.Run(Function() GuardarProductoCampoIND(campoPredeterminado))
                    If ApiTuplaCampo.Item1.Resultado <> ApiEstado.OK Then
                      ResultadoCampos = False
                    End If
                  Catch ex As Exception
                    PeldenixMensaje.Mostrar(ex.Message, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                    ResultadoCampos = False
                  End Try
                Next

                If Not ResultadoCampos Then
                  PeldenixMensaje.Mostrar("Los datos no se pudieron cargar correctamente", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            End Select
          End If

          PeldenixCargando.RemoveCargando(Me)

        End If

        ' Runs whether or not the predefined fields saved, so the editor is reset and both lists
        ' reload after any successful configuration save.
        LimpiarConfiguracion()
        ' The field cache reloads before the configuration grid. A configuration focused
        ' afterwards then filters an up-to-date ListaCamposIND.
        Await CargarCampos()
        Await CargarConfigurACIONES()
        Observable.Notify(TiposEventosObservables.ActualizarProductosIndividualConfig)
      Else
        PeldenixMensaje.Mostrar(apiTupla.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

      End If
    Else
      txbDescripcionConfiguracion.TieneErrorControl = True
    End If

  End Sub

  ''' <summary>
  ''' Requires a selected configuration. The type 3/4 guard looks up CampoActual.Configuracion in
  ''' ListaConfiguraciones, so a configuration missing from that cached list is not blocked. The
  ''' loading overlay spans both branches and is removed afterwards.
  ''' </summary>
  Private Async Sub BtnAgregarCampo_Click(sender As Object, e As RoutedEventArgs)
    If Not IsNothing(gridConfiguraciones.ItemSeleccionado) Then
      CampoActual = GetCampoIND()

      PeldenixCargando.SetCargando(Me, "Guardando...")
      Dim ConfiguracionDelCampo = ListaConfiguraciones.FirstOrDefault(Function(p) p.CodigoConfiguracion = CampoActual.Configuracion)
      If ConfiguracionDelCampo IsNot Nothing AndAlso {3, 4}.Contains(ConfiguracionDelCampo.TipoConfiguracion) Then
        PeldenixMensaje.Mostrar("Esta campo esta Asociado a un tipo de configuracion Predefinida, por tanto no puede: (Eliminarse, Editar o Agregar Nuevos campos)", "Acción Inválida", MessageBoxButton.OK, MessageBoxImage.Error)
      Else
        Dim apiTupla = Await Task.Run(Function() GuardarProductoCampoIND(CampoActual))

        If apiTupla.Item1.Resultado = ApiEstado.OK Then
          LimpiarCampo()

          ' Reloads every field, then filters for the still-selected configuration so the new or
          ' edited field appears in the grid.
          Await CargarCampos()
          Dim configuracion As ProductoConfiguracionIND = gridConfiguraciones.ItemSeleccionado
          CargarProductoCamposIND(configuracion.CodigoConfiguracion)
          Observable.Notify(TiposEventosObservables.ActualizarProductosIndividualCampos)
        Else
          PeldenixMensaje.Mostrar(apiTupla.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
      End If
      PeldenixCargando.RemoveCargando(Me)

    Else
      PeldenixMensaje.Mostrar("Debe seleccionar una configuración", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
    End If

  End Sub
#End Region

  'PARA ELIMINAR AL PULSAR DELETE
#Region "Eliminar Campos o Configuraciones"
  ''' <summary>
  ''' Applies the same type 3/4 guard as adding. After a delete it refreshes using the deleted
  ''' field's own configuration code, not the current grid selection.
  ''' </summary>
  Private Async Sub QuitarCampoSeleccionado()
    Dim Campoeliminar As ProductoConfiguracionINDCampos = gridCampos.ItemSeleccionado
    If Not IsNothing(Campoeliminar) Then
      Dim ConfiguracionDelCampo = ListaConfiguraciones.FirstOrDefault(Function(p) p.CodigoConfiguracion = Campoeliminar.Configuracion)
      If ConfiguracionDelCampo IsNot Nothing AndAlso {3, 4}.Contains(ConfiguracionDelCampo.TipoConfiguracion) Then
        PeldenixMensaje.Mostrar("Esta campo esta Asociado a un tipo de configuracion Predefinida, por tanto no puede: (Eliminarse, Editar o Agregar Nuevos campos)", "Acción Inválida", MessageBoxButton.OK, MessageBoxImage.Error)
      Else
        ' Both codes are passed; CInt converts the field's stored values to the API's Integer
        ' parameters.
        Dim apiTupla = Await Task.Run(Function() EliminarProductoCampoIND(CInt(Campoeliminar.CodigoCampo), CInt(Campoeliminar.Configuracion)))
        If apiTupla.Item1.Resultado = ApiEstado.OK Then
          Await CargarCampos()
          CargarProductoCamposIND(Campoeliminar.Configuracion)
          Observable.Notify(TiposEventosObservables.ActualizarProductosIndividualCampos)
        Else
          PeldenixMensaje.Mostrar(apiTupla.Item1.DetalleTexto, "Acción Inválida", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike fields, configurations are deleted without a type check. On success the row is removed
  ''' from the local list instead of reloading, and ListaCamposIND is not refreshed, so the deleted
  ''' configuration's fields stay in the cache.
  ''' </summary>
  Private Async Sub QuitarConfiguracionSeleccionado()
    Dim Configuraciondeliminar As ProductoConfiguracionIND = gridConfiguraciones.ItemSeleccionado
    If Not IsNothing(Configuraciondeliminar) Then
      Dim apiTupla = Await Task.Run(Function() EliminarProductoConfiguracionIND(CInt(Configuraciondeliminar.CodigoConfiguracion)))
      If apiTupla.Item1.Resultado = ApiEstado.OK Then
        ListaConfiguraciones.Remove(Configuraciondeliminar)
        gridConfiguraciones.Datos = Nothing
        gridConfiguraciones.Datos = ListaConfiguraciones
        Observable.Notify(TiposEventosObservables.ActualizarProductosIndividualConfig)
      Else
        PeldenixMensaje.Mostrar(apiTupla.Item1.DetalleTexto, "Acción Inválida", MessageBoxButton.OK, MessageBoxImage.Error)
      End If
    End If
  End Sub

#End Region

  'CARGA LAS IMAGENES DE LOS BOTONES Y TITULO DEL FORMULARIO
  'CARGA LAS FUENTES DE LOS MENSAJES
  Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
    ' The order matters: the grids and menus must exist before data is bound, and fields load
    ' before configurations so focusing a row finds the cache ready. Observable.Attach comes after
    ' loading, so no events arrive mid-load. Defaults are set last, then cargoForm blocks any
    ' repeat.
    If cargoForm = False Then
      CargarImagenesFormulario()
      CrearGrillaConfiguraciones()
      CrearGrillaCampos()
      CrearBotonesGrilla()
      PeldenixCargando.SetCargando(Me, "Cargando Campos de Configuraciones...")
      Await CargarCampos()
      PeldenixCargando.SetText("Cargando Configuraciones de Productos...", Me)
      Await CargarConfigurACIONES()
      PeldenixCargando.SetText("Cargando Catálogos...", Me)
      Await CargarCatalogos()
      PeldenixCargando.RemoveCargando(Me)
      Observable.Attach(Me)
      cbxEstado.ValordelControl = "V"
      cbxTipoConfiguracion.ValordelControl = "0"
      cbxTipoDato.ValordelControl = 0
      txbDescripcionConfiguracion.Enfocar()
      cargoForm = True
    End If

  End Sub




  'SECCION PARA ACTUALIZAR LAS VISTAS AUTOMATICAMENTE SI ES IMPORTADO UNO, EDITADO O ELIMINADO UNO
#Region "Actualizar desde otros forms"

  ''' <summary>
  ''' Only catalog-table events are handled, reloading the catalog list used by txbCatalogo; every
  ''' other event type falls into the empty Case Else and is ignored.
  ''' </summary>
  Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

    Select Case tipoEvento
      Case TiposEventosObservables.ActualizarTablasCatalogo
        Await CargarCatalogos()

      Case Else
    End Select
  End Sub

#End Region


End Class
