' A screen for maintaining tax profiles and, for the selected profile, its tax configuration rows,
' each made of a tax class, a tax type code and a product type. On first load it sets up the
' columns of both grids, fetches profiles, IVA types and retention concepts in that order, and
' then registers as an observer. Selecting a profile fills the name and state editors, and the
' grid's EnfocaItem event loads that profile's rows into the lower grid. Saves and deletes call
' ApiFacturacion, reset the matching list held there, and reload the affected grid.
' PerfilImpuestoActual and PerfilImpConfigActual hold the records being edited and are replaced
' with fresh instances whenever the editors are cleared.
Imports VelraRo
Imports ZalvaBex
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports AlbeNor
Imports MelnoLia
Imports System.Threading.Tasks
Imports ElreNor
Public Class frmPerfilImpuesto
   Implements IObserver


   ''' <summary>
   ''' Passed unchanged to GetPerfilImpuesto on every profile reload. Nothing in this control
   ''' assigns it, so any value other than 0 has to be set by whoever creates the control.
   ''' </summary>
   Public Property PerfilImpSelec As Integer = 0
   ''' <summary>
   ''' Profile edited by the upper editors. A grid selection replaces it, and LimpiarPerfilImp
   ''' replaces it with a new instance. Its Codigo decides whether BtnQuitarPerfilImp_Click does
   ''' anything.
   ''' </summary>
   Dim PerfilImpuestoActual As New PerfilImpuesto
   ''' <summary>
   ''' Configuration row edited by the lower editors. Its Secuencia must be above 0 for a delete to
   ''' be attempted, and GetPerfilImpConfig writes the editor values into it before a save.
   ''' </summary>
   Dim PerfilImpConfigActual As New PerfilImpuestoConfiguracion
   ''' <summary>
   ''' Set at the end of the first UserControl_Loaded so that a later Loaded event does not rebuild
   ''' the columns, reload everything or attach the observer a second time.
   ''' </summary>
   Dim cargoForm As Boolean
   ''' <summary>
   ''' Becomes the lookup data of txbTipoImpuesto when class "I" is chosen. CargarTipoIva replaces
   ''' it only when the API call succeeds.
   ''' </summary>
   Dim ListaTiposImpuesto As New List(Of IvaTipo)


   ''' <summary>
   ''' Becomes the lookup data of txbTipoImpuesto when class "R" is chosen.
   ''' CargarRetencionesConcepto replaces it only when the API call succeeds.
   ''' </summary>
   Dim ListaRetencionConceptos As New List(Of RetencionConceptos)

#Region "Metodos"
   Private Sub CargarImagenesBotones()
      imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
      imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
   End Sub

   ''' <summary>
   ''' Each Dato names the property of the bound PerfilImpuesto items that the column reads.
   ''' </summary>
   Private Sub CargarGrillaPerfilImpuesto()
      Dim Columnas As New ListaColumnaGrilla
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
      gridPerfilImpuesto.Columnas = Columnas
   End Sub

   ''' <summary>
   ''' Secuencia is shown under the title "Codigo". The other columns read display properties of the
   ''' configuration rows rather than the raw codes set in the editors.
   ''' </summary>
   Private Sub CargarGrillaPerfilImpuestoConfig()
      Dim Columnas As New ListaColumnaGrilla
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Secuencia", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ClaseNombre", .Titulo = "Clase Impuesto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CodigoTipoImpuesto", .Titulo = "Tipo Impuesto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NombreImpuesto", .Titulo = "Nombre Impuesto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "Porcentaje", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
      Columnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "TipoProductoNombre", .Titulo = "Tipo Producto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
      gridPerfilImpConfig.Columnas = Columnas
   End Sub


   ''' <summary>
   ''' Maps Vigente onto the state combo: True shows "V" and False shows "I".
   ''' </summary>
   Private Sub SetPerfilImpuesto(ByVal perfilImpuesto As PerfilImpuesto)
      PerfilImpuestoActual = perfilImpuesto
      txbNombrePerfil.ValordelControl = PerfilImpuestoActual.Nombre
      If PerfilImpuestoActual.Vigente Then
         cbxEstado.ValordelControl = "V"
      Else
         cbxEstado.ValordelControl = "I"
      End If
   End Sub

   ''' <summary>
   ''' Does the reverse of SetPerfilImpuesto, writing into PerfilImpuestoActual itself. Any state
   ''' other than "V", including an empty one, stores Vigente = False.
   ''' </summary>
   Private Function GetPerfilImpuesto() As PerfilImpuesto
      PerfilImpuestoActual.Nombre = txbNombrePerfil.ValordelControl
      If cbxEstado.ValordelControl = "V" Then
         PerfilImpuestoActual.Vigente = True
      Else
         PerfilImpuestoActual.Vigente = False
      End If
      Return PerfilImpuestoActual
   End Function


   ''' <summary>
   ''' Clase is written before CodigoTipoImpuesto. If setting the class raises
   ''' CbxClaseImpuesto_ComboSelectionChanged, that handler clears txbTipoImpuesto, so the reverse
   ''' order would lose the code.
   ''' </summary>
   Private Sub SetPerfilImpConfig(ByVal perfilImpConfig As PerfilImpuestoConfiguracion)
      cbxClaseImpuesto.ValordelControl = perfilImpConfig.Clase
      txbTipoImpuesto.ValordelControl = perfilImpConfig.CodigoTipoImpuesto
      cbxTipoProducto.ValordelControl = perfilImpConfig.TipoProducto
   End Sub

   ''' <summary>
   ''' Returns Nothing when no profile is selected in the upper grid, which makes
   ''' GuardarPerfilImpConfig stop.
   ''' </summary>
   Private Function GetPerfilImpConfig() As PerfilImpuestoConfiguracion
      Dim perfilImpSeleccionado As PerfilImpuesto = gridPerfilImpuesto.ItemSeleccionado
      If IsNothing(perfilImpSeleccionado) Then
         Return Nothing
      End If
      ' A selected profile with Codigo 0 leaves whatever PerfilImpuesto value the current row
      ' already had.
      If perfilImpSeleccionado.Codigo > 0 Then
         PerfilImpConfigActual.PerfilImpuesto = perfilImpSeleccionado.Codigo
      End If
      PerfilImpConfigActual.Clase = cbxClaseImpuesto.ValordelControl
      ' If the text fails to parse, TryParse stores 0. For example, an empty lookup stores
      ' CodigoTipoImpuesto = 0.
      Int32.TryParse(txbTipoImpuesto.ValordelControl, PerfilImpConfigActual.CodigoTipoImpuesto)
      PerfilImpConfigActual.TipoProducto = cbxTipoProducto.ValordelControl
      Return PerfilImpConfigActual
   End Function

   ''' <summary>
   ''' Reconfigures the tax-type lookup for the chosen class. "R" shows retention concepts and hides
   ''' the product type. "I" shows IVA types. Any other non-empty value only clears the lookup value
   ''' and keeps the previous list and columns.
   ''' </summary>
   Private Sub CbxClaseImpuesto_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
      cbxTipoProducto.Visibility = Windows.Visibility.Visible
      If Not String.IsNullOrWhiteSpace(cbxClaseImpuesto.ValordelControl) Then
         Dim clase As Object = cbxClaseImpuesto.ValordelControl
         txbTipoImpuesto.ValordelControl = ""
         If clase = "R" Then


            Dim Columnas As New ListaColumnaGrilla
            Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
            Columnas.Add(New ColumnaGrilla With {.Dato = "NombreConcepto", .Titulo = "Descripción", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "% Ret.", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
            txbTipoImpuesto.ColumnasBusqueda = Columnas

            txbTipoImpuesto.PropiedadValor = "Codigo"
            txbTipoImpuesto.PropiedadMostrar = "NombreConcepto"
            ' Hands over the list that exists at this moment. A reload triggered by an observer
            ' notification only reaches the lookup after the class is chosen again.
            txbTipoImpuesto.ListaDatos = ListaRetencionConceptos

            ' Retentions take no product type, so the value is cleared as well as hidden, and a
            ' later save stores an empty product type.
            cbxTipoProducto.Visibility = Windows.Visibility.Collapsed
            cbxTipoProducto.ValordelControl = ""

         ElseIf clase = "I" Then
            Dim Columnas As New ListaColumnaGrilla
            Columnas.Add(New ColumnaGrilla With {.Dato = "CodIva", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
            Columnas.Add(New ColumnaGrilla With {.Dato = "NomIva", .Titulo = "Nombre Iva", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
            Columnas.Add(New ColumnaGrilla With {.Dato = "PorceVentas", .Titulo = "Porc. Venta", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "PorceIva", .Titulo = "Porc. Compra", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "ClaseImp", .Titulo = "Clase Imp.", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "ClaseDIAN", .Titulo = "Clase DIAN", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            txbTipoImpuesto.ColumnasBusqueda = Columnas

            txbTipoImpuesto.PropiedadValor = "CodIva"
            txbTipoImpuesto.PropiedadMostrar = "NomIva"
            txbTipoImpuesto.ListaDatos = ListaTiposImpuesto
         End If

      End If
   End Sub

   ''' <summary>
   ''' Resets the profile editors to a new active profile. The state defaults to "V", matching the
   ''' initial value set on load.
   ''' </summary>
   Private Sub LimpiarPerfilImp()
      txbNombrePerfil.ValordelControl = ""
      cbxEstado.ValordelControl = "V"
      PerfilImpuestoActual = New PerfilImpuesto
   End Sub
   Private Sub LimpiarPerfilImpConfig()
      cbxClaseImpuesto.ValordelControl = ""
      txbTipoImpuesto.ValordelControl = ""
      cbxTipoProducto.ValordelControl = ""
      ' Removing the lookup data means a class has to be chosen again before a tax type can be
      ' picked.
      txbTipoImpuesto.ListaDatos = Nothing
      PerfilImpConfigActual = New PerfilImpuestoConfiguracion
   End Sub


#End Region
#Region "API"

   ''' <summary>
   ''' The API call runs on a worker thread through Task.Run. Item1 carries the status and Item2 the
   ''' data. The function returns True even after an error, so the load sequence in
   ''' UserControl_Loaded always goes on to the next step.
   ''' </summary>
   Private Async Function CargarTipoIva() As Task(Of Boolean)
      Dim result = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, Nothing, Nothing))
      If result.Item1.Resultado = ApiEstado.Ok Then
         ListaTiposImpuesto = result.Item2
      Else
         PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OKCancel, MessageBoxImage.Error)
      End If
      Return True
   End Function

   Private Async Function CargarRetencionesConcepto() As Task(Of Boolean)
      Dim result = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, 0, 0, Nothing, Nothing, Nothing))
      If result.Item1.Resultado = ApiEstado.Ok Then
         ListaRetencionConceptos = result.Item2
      Else
         PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OKCancel, MessageBoxImage.Error)
      End If
      Return True
   End Function

   Private Async Function CargarPerfilesImpuestos() As Task(Of Boolean)
      ' PerfilImpSelec is sent as the first filter argument. On failure the grid keeps its
      ' previous data.
      Dim result = Await Task.Run(Function() ApiFacturacion.GetPerfilImpuesto(PerfilImpSelec, Nothing))
      If result.Item1.Resultado = ApiEstado.Ok Then
         gridPerfilImpuesto.Datos = result.Item2
      Else
         AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OKCancel, MessageBoxImage.Error)
      End If
      Return True
   End Function

   ''' <summary>
   ''' On success the configuration editors are also cleared, so reloading the rows discards any
   ''' unsaved edits to a row.
   ''' </summary>
   Private Async Function CargarPerfilesImpConfig(ByVal codPerfilImp As Integer) As Task(Of Boolean)
      Dim result = Await Task.Run(Function() ApiFacturacion.GetPerfilImpConfig(0, codPerfilImp, Nothing, 0, Nothing))
      If result.Item1.Resultado = ApiEstado.Ok Then
         gridPerfilImpConfig.Datos = result.Item2
         LimpiarPerfilImpConfig()
      Else
         AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OKCancel, MessageBoxImage.Error)
      End If
      Return True
   End Function

   ''' <summary>
   ''' Unlike the loaders, the save call runs on the calling thread between SetCargando and
   ''' RemoveCargando. Only the reload afterwards is awaited.
   ''' </summary>
   Private Async Sub GuardarPerfilImpuesto()
      Dim PerfilImpuestoGuardar = GetPerfilImpuesto()
      If IsNothing(PerfilImpuestoGuardar) Then
         Exit Sub
      End If
      PeldenixCargando.SetCargando(Me, "Guardando Datos...")
      Dim Resultado = ApiFacturacion.GuardarPerfilImpuesto(PerfilImpuestoGuardar)
      PeldenixCargando.RemoveCargando(Me)
      If Resultado.Item1.Resultado = ApiEstado.Ok Then
         LimpiarPerfilImp()
         ' The list held by ApiFacturacion is reset before the grid is reloaded.
         ApiFacturacion.ListaPerfilImpuesto = New List(Of PerfilImpuesto)
         Await CargarPerfilesImpuestos()
         ' Raised after the grid reload. UpdateFromObservable ignores this event, so the screen
         ' does not reload in response to its own notification.
         Observable.Notify(VelraRo.TiposEventosObservables.ActualizarPerfilImpuesto)
      Else
         PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error")
      End If

   End Sub

   Private Async Sub GuardarPerfilImpConfig()
      Dim PerfilImpuestoConfiguracionGuardar = GetPerfilImpConfig()
      If IsNothing(PerfilImpuestoConfiguracionGuardar) Then
         Exit Sub
      End If

      PeldenixCargando.SetCargando(Me, "Guardando Datos...")
      Dim Resultado = ApiFacturacion.GuardarPerfilImpConfig(PerfilImpuestoConfiguracionGuardar)
      PeldenixCargando.RemoveCargando(Me)
      If Resultado.Item1.Resultado = ApiEstado.Ok Then
         ' The selected profile is read before the editors are cleared, and its Codigo is then
         ' used to reload the rows of that profile.
         Dim pimSelec As PerfilImpuesto = gridPerfilImpuesto.ItemSeleccionado
         LimpiarPerfilImpConfig()
         If Not IsNothing(pimSelec) Then
            ApiFacturacion.ListaPerfilImpuestoConfiguracion = New List(Of PerfilImpuestoConfiguracion)
            Await CargarPerfilesImpConfig(pimSelec.Codigo)
         End If
      Else
         AlbeNor.PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error")
      End If
   End Sub


#End Region
#Region "Eventos"

   Private Sub BtnAgregarPerfilImp_Click(sender As Object, e As RoutedEventArgs)
      GuardarPerfilImpuesto()
   End Sub

   Private Sub BtnAgregarPerfilImpConfig_Click(sender As Object, e As RoutedEventArgs)
      GuardarPerfilImpConfig()
   End Sub

   ''' <summary>
   ''' Focusing a profile loads its configuration rows. Filling the profile editors is done
   ''' separately by GridPerfilImpuesto_SeleccionaItem.
   ''' </summary>
   Private Async Sub GridPerfilImpuesto_EnfocaItem(ByVal sender As Object, ByVal e As System.EventArgs)

      Dim pimSelec As PerfilImpuesto = gridPerfilImpuesto.ItemSeleccionado
      If Not IsNothing(pimSelec) Then
         Await CargarPerfilesImpConfig(pimSelec.Codigo)
      End If


   End Sub
   Private Sub GridPerfilImpuesto_SeleccionaItem(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim PerfilImpuestoSeleccionado As PerfilImpuesto = gridPerfilImpuesto.ItemSeleccionado
      If Not IsNothing(PerfilImpuestoSeleccionado) Then
         PerfilImpuestoActual = PerfilImpuestoSeleccionado
         SetPerfilImpuesto(PerfilImpuestoActual)
      End If
   End Sub

   Private Sub GridPerfilImpConfig_SeleccionaItem(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim PerfilImpConfigSeleccionado As PerfilImpuestoConfiguracion = gridPerfilImpConfig.ItemSeleccionado
      If Not IsNothing(PerfilImpConfigSeleccionado) Then
         PerfilImpConfigActual = PerfilImpConfigSeleccionado
         SetPerfilImpConfig(PerfilImpConfigActual)
      End If
   End Sub

   Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
      PeldenixVentana.Cerrar(Nothing, Me)
   End Sub

   ''' <summary>
   ''' TryCast gives Nothing for a retention concept, and the TypeOf check then exits so that the
   ''' product type stays hidden for class "R".
   ''' </summary>
   Private Sub txbTipoImpuesto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
      Dim TipoImpSeleccionado As IvaTipo = TryCast(txbTipoImpuesto.ItemSeleccionado, IvaTipo)
      If TypeOf txbTipoImpuesto.ItemSeleccionado Is RetencionConceptos Then Exit Sub
      cbxTipoProducto.Visibility = Windows.Visibility.Visible
      If Not IsNothing(TipoImpSeleccionado) Then
         ' An IVA type with ClaseImp above 0, for example 1, clears and hides the product type.
         ' ClaseImp 0 leaves the product type visible.
         If TipoImpSeleccionado.ClaseImp > 0 Then
            cbxTipoProducto.ValordelControl = ""
            cbxTipoProducto.Visibility = Windows.Visibility.Collapsed
         End If
      End If

   End Sub

   Private Async Sub BtnQuitarPerfilImpConfig_Click(sender As Object, e As RoutedEventArgs)
      ' A Secuencia of 0 means no stored row is selected, so the click does nothing and no prompt
      ' appears.
      If PerfilImpConfigActual.Secuencia > 0 Then
         If AlbeNor.PeldenixMensaje.Mostrar("¿Desea eliminar la configuracion del perfil de impuesto?", "Mensaje", System.Windows.MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            Dim result = ApiFacturacion.EliminarPerfilImpConfig(PerfilImpConfigActual.Secuencia)
            If result.Item1.Resultado = ApiEstado.Ok Then
               ApiFacturacion.ListaPerfilImpuestoConfiguracion = New List(Of PerfilImpuestoConfiguracion)
               Dim pimSelec As PerfilImpuesto = gridPerfilImpuesto.ItemSeleccionado
               LimpiarPerfilImpConfig()
               If Not IsNothing(pimSelec) Then
                  Await CargarPerfilesImpConfig(pimSelec.Codigo)
               End If
            Else
               AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
               ' On failure the editors are cleared and the grid is not reloaded.
               LimpiarPerfilImpConfig()
            End If
         End If
      End If
   End Sub
   Private Async Sub BtnQuitarPerfilImp_Click(sender As Object, e As RoutedEventArgs)
      ' A Codigo of 0 means the profile in the editors is not stored, so the click does nothing.
      If PerfilImpuestoActual.Codigo > 0 Then
         If AlbeNor.PeldenixMensaje.Mostrar("¿Desea eliminar el perfil de impuesto?", "Mensaje", System.Windows.MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            Dim result = ApiFacturacion.EliminarPerfilImpuesto(PerfilImpuestoActual.Codigo)
            If result.Item1.Resultado = ApiEstado.Ok Then
               ApiFacturacion.ListaPerfilImpuesto = New List(Of PerfilImpuesto)
               LimpiarPerfilImp()
               Await CargarPerfilesImpuestos()
               Observable.Notify(VelraRo.TiposEventosObservables.ActualizarPerfilImpuesto)
            Else
               AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
               LimpiarPerfilImp()
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Clears both editor groups and reloads only the profile grid. The lower grid keeps its rows
   ''' until another profile is focused.
   ''' </summary>
   Private Async Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
      LimpiarPerfilImp()
      LimpiarPerfilImpConfig()
      Await CargarPerfilesImpuestos()
   End Sub

   ''' <summary>
   ''' The column definitions must exist before the first data load. The observer is attached only
   ''' after all three lists are loaded, so an event cannot start a second load while the first one
   ''' is still running.
   ''' </summary>
   Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
      If Not cargoForm Then

         cbxEstado.ValordelControl = "V"
         CargarGrillaPerfilImpuesto()
         CargarGrillaPerfilImpuestoConfig()
         CargarImagenesBotones()
         AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Perfiles de Impuesto")
         Await CargarPerfilesImpuestos()

         AlbeNor.PeldenixCargando.SetText("Cargando tipos de Impuestos", Me)
         Await CargarTipoIva()

         AlbeNor.PeldenixCargando.SetText("Cargando retenciones", Me)
         Await CargarRetencionesConcepto()

         AlbeNor.PeldenixCargando.RemoveCargando(Me)
         VelraRo.Observable.Attach(Me)
         cargoForm = True
      End If
   End Sub

   ''' <summary>
   ''' Only the IVA type and retention concept events are handled. ActualizarPerfilImpuesto,
   ''' which this screen raises itself, is ignored here, so its own notifications cause no reload. A
   ''' reloaded list reaches txbTipoImpuesto only when a class is chosen again, because ListaDatos
   ''' keeps the list it was given.
   ''' </summary>
   Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

      Select Case tipoEvento
         Case TiposEventosObservables.ActualizarTiposIva
            Await CargarTipoIva()
         Case TiposEventosObservables.ActualizarRetencionConcepto
            Await CargarRetencionesConcepto()

      End Select

   End Sub


#End Region


End Class
