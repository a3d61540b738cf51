' Cashier maintenance screen: it lists cashiers in a grid, lets the user pick one to edit or
' delete, and saves the form's fields, including a start and end time for each weekday, through
' ApiFacturacion. On load it builds the grid, then fills the cashier, office, vendor and user
' lists one after another behind a loading overlay, proposes the next cashier code and subscribes
' to Observable. Selecting a row copies it into the controls and makes it CajeroActual. GetCajero
' writes the controls back into that same object before saving. After every save or delete
' attempt, LimpiarCajero resets the form, reloads the list and proposes a new code.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports VelraRo
Imports AlbeNor

Partial Public Class frmCajerosCreacion
    Implements IObserver

    ''' <summary>
    ''' Last list returned by the API. GenerarSecuencial reads it to pick the next code, so it must
    ''' be refreshed before a new code is proposed.
    ''' </summary>
    Private ListaCajeros As New List(Of Cajero)
    ''' <summary>
    ''' Object that GetCajero fills and the save sends. After a grid selection it is the selected
    ''' row itself, so edits write into that row. LimpiarCajero replaces it with a fresh instance.
    ''' </summary>
    Private CajeroActual As New Cajero

    ''' <summary>
    ''' Set at the end of the first Loaded run so later Loaded events skip the loading and the
    ''' Observable subscription.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Relative pack URIs that load the button icons from resources in the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names the Cajero property the column binds to, so renaming a Cajero property
    ''' requires changing the matching string here.
    ''' </summary>
    Private Sub CrearGrillCajeros()
        Dim Columnas As New AlbeNor.ListaColumnaGrilla

        Columnas.Add(New AlbeNor.ColumnaGrilla With {
                     .Dato = "CodCajero",
                     .Titulo = "Cajero",
                     .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New AlbeNor.ColumnaGrilla With {
                     .Dato = "UsuarioSys",
                     .Titulo = "Usuario",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True})
        Columnas.Add(New AlbeNor.ColumnaGrilla With {
                     .Dato = "Descripcion",
                     .Titulo = "Descripcion Cajero",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                     .AutoAncho = True})
        Columnas.Add(New AlbeNor.ColumnaGrilla With {
                     .Dato = "PuedeHacerDev",
                     .Titulo = "Hace Devolucion",
                     .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New AlbeNor.ColumnaGrilla With {
                     .Dato = "Activo",
                     .Titulo = "Activo",
                     .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Center})
        gridListaCajeros.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Proposes one more than the highest existing code, only when the code box is empty. For
    ''' example, codes 1, 3 and 7 give 8, and an empty list gives "1". Either way, focus moves to
    ''' the description.
    ''' </summary>
    Private Sub GenerarSecuencial()
        If (String.IsNullOrWhiteSpace(CStr(txbCodCajero.ValordelControl))) Then
            If (ListaCajeros.Count > 0) Then
                ' Sorting numerically and taking the last element gives the maximum code
                ' regardless of the order the API returned.
                Dim UltimoCajero = ListaCajeros.OrderBy(Function(P) CInt(P.CodCajero)).ToList().Last()
                Dim Secuencia As Long = UltimoCajero.CodCajero
                txbCodCajero.ValordelControl = CStr(Secuencia + 1)
                txbDescripcion.Enfocar()
            Else
                txbCodCajero.ValordelControl = "1"
                txbDescripcion.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each conversion has its own Try, so a value that fails to convert leaves that property as it
    ''' already was on CajeroActual, while the other fields are still copied.
    ''' </summary>
    Private Function GetCajero() As Cajero
        Try
            CajeroActual.CodCajero = CShort(txbCodCajero.ValordelControl)
        Catch ex As Exception

        End Try
        Try
            CajeroActual.UsuarioSys = txbUsuarioSistema.ValordelControl
        Catch ex As Exception

        End Try
        Try
            CajeroActual.Oficina = CShort(txbOficina.ValordelControl)
        Catch ex As Exception

        End Try
        Try
            CajeroActual.Vendedor = CShort(txbVendedor.ValordelControl)
        Catch ex As Exception

        End Try
        Try
            CajeroActual.Descripcion = CStr(txbDescripcion.ValordelControl)
        Catch ex As Exception

        End Try
        Try
            CajeroActual.PuedeHacerDev = chbHaceDevolucion.IsChecked.Value
        Catch ex As Exception

        End Try
        Try
            CajeroActual.Activo = CBool(cbxEstado.ValordelControl)
        Catch ex As Exception

        End Try
        ' The fourteen times share one Try, so if one assignment throws, the ones after it keep
        ' their previous values.
        Try
            CajeroActual.Luini = LunIni.DateTime
            CajeroActual.LuFin = LunFin.DateTime
            CajeroActual.Maini = MaIni.DateTime
            CajeroActual.MaFin = MaFin.DateTime
            CajeroActual.MiIni = MiIni.DateTime
            CajeroActual.MiFin = MiFin.DateTime
            CajeroActual.JuIni = JuIni.DateTime
            CajeroActual.JuFin = JuFin.DateTime
            CajeroActual.ViIni = ViIni.DateTime
            CajeroActual.ViFin = ViFin.DateTime
            CajeroActual.SaIni = SaIni.DateTime
            CajeroActual.SaFin = SaFin.DateTime
            CajeroActual.Doini = DoIni.DateTime
            CajeroActual.DoFin = DoFin.DateTime

        Catch ex As Exception

        End Try
        Return CajeroActual
    End Function

    ''' <summary>
    ''' The delete needs both a grid selection and CajeroActual. The API call runs on the UI thread
    ''' while the overlay shows.
    ''' </summary>
    Private Sub BtnEliminarCajero_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(gridListaCajeros.ItemSeleccionado) Then
            AlbeNor.PeldenixMensaje.Mostrar("Se debe Seleccionar un Cajero a Eliminar", "Error", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Else
            If Not IsNothing(CajeroActual) Then
                If AlbeNor.PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el Cajero?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    Dim EliminarCajeros = ApiFacturacion.EliminarCajero(CInt(CajeroActual.CodCajero))
                    AlbeNor.PeldenixCargando.RemoveCargando(Me)
                    If EliminarCajeros.Item1.Resultado = ApiEstado.OK Then
                        AlbeNor.PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Else
                        AlbeNor.PeldenixMensaje.Mostrar(EliminarCajeros.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                    ' Runs after success and after failure, so the form is reset and the grid
                    ' reloaded either way.
                    LimpiarCajero()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inverse of GetCajero. Activo becomes 1 or 0 in cbxEstado, and CBool turns it back into True
    ''' or False when saving.
    ''' </summary>
    Private Sub SetCajero(Cajero As Cajero)
        txbCodCajero.ValordelControl = Cajero.CodCajero
        txbUsuarioSistema.ValordelControl = Cajero.UsuarioSys
        txbOficina.ValordelControl = CStr(Cajero.Oficina)
        txbVendedor.ValordelControl = CStr(Cajero.Vendedor)
        txbDescripcion.ValordelControl = Cajero.Descripcion
        chbHaceDevolucion.IsChecked = Cajero.PuedeHacerDev
        cbxEstado.ValordelControl = IIf(Cajero.Activo, 1, 0)
        LunIni.EditValue = Cajero.Luini
        LunFin.EditValue = Cajero.LuFin
        MaIni.EditValue = Cajero.Maini
        MaFin.EditValue = Cajero.MaFin
        MiIni.EditValue = Cajero.MiIni
        MiFin.EditValue = Cajero.MiFin
        JuIni.EditValue = Cajero.JuIni
        JuFin.EditValue = Cajero.JuFin
        ViIni.EditValue = Cajero.ViIni
        ViFin.EditValue = Cajero.ViFin
        SaIni.EditValue = Cajero.SaIni
        SaFin.EditValue = Cajero.SaFin
        DoIni.EditValue = Cajero.Doini
        DoFin.EditValue = Cajero.DoFin
    End Sub

    ''' <summary>
    ''' Assigning the row to CajeroActual makes the next save update this cashier instead of a new
    ''' one.
    ''' </summary>
    Private Sub gridListaCajeros_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridListaCajeros.Datos) Then
            Dim RowSelect = gridListaCajeros.ItemSeleccionado
            SetCajero(RowSelect)
            BtnEliminarCajero.IsEnabled = True
            CajeroActual = RowSelect

        End If
    End Sub

    ''' <summary>
    ''' Focusing a row disables delete until a selection event enables it again.
    ''' </summary>
    Private Sub gridListaCajeros_EnfocaItem(sender As Object, e As EventArgs)
        BtnEliminarCajero.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCajero()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Tab on the last time field jumps straight to the add button.
    ''' </summary>
    Private Sub DoFin_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Tab Then
            Helpers.EnfocarControlAsync(BtnAgregarCajero)
        End If

    End Sub
#Region "Metodos Generales"
#Region "Metodos Para Cargar"
    ''' <summary>
    ''' The query runs on a worker thread and the result is assigned back on the UI thread after
    ''' Await. It returns True even on failure, so callers cannot tell the outcomes apart.
    ''' </summary>
    Public Async Function CargarListaVendedores() As Task(Of Boolean)
        Dim CargarVendedores = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0, 0, 0, False))
        If CargarVendedores.Item1.Resultado = ApiEstado.OK Then
            txbVendedor.ListaDatos = CargarVendedores.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(CargarVendedores.Item1.DetalleTexto(), "Error consultando vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as the vendor list: the query runs off the UI thread, and on error the previous
    ''' ListaDatos stays in place. It always returns True.
    ''' </summary>
    Public Async Function CargarListaUsuario() As Task(Of Boolean)
        Dim CargarUsuarios = Await Task.Run(Function() Seguridad.Seguridad.GetUsuarios(0, "", True, False, True))
        If CargarUsuarios.Item1.Resultado = ApiEstado.OK Then
            txbUsuarioSistema.ListaDatos = CargarUsuarios.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(CargarUsuarios.Item1.DetalleTexto(), "Error consultando Usuarios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Every check only marks the failing control. The save runs only when all fields pass.
    ''' </summary>
    Private Async Sub BtnAgregarCajero_Click(sender As Object, e As RoutedEventArgs)
        Dim Validar As Boolean = False
        ' Every missing field is flagged before stopping, so all errors show at once. The code
        ' must fit a Short, or GetCajero would keep the selected cashier's code and the save would
        ' overwrite that cashier; GenerarSecuencial fills it when empty.
        If Not Short.TryParse(CStr(txbCodCajero.ValordelControl), Nothing) Then
            Validar = True
            txbCodCajero.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbUsuarioSistema.ValordelControl) Then
            Validar = True
            txbUsuarioSistema.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Validar = True
            txbOficina.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
            Validar = True
            txbVendedor.TieneErrorControl = True
        End If
        ' The description is checked only for Nothing, so an empty text passes.
        If IsNothing(txbDescripcion.ValordelControl) Then
            Validar = True
            txbDescripcion.TieneErrorControl = True
        End If

        If Validar = True Then
        Else
            ' GetCajero is read on the UI thread before Task.Run, so the worker only sends an
            ' already built object.
            Dim Cajero As Cajero = GetCajero()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Cajero...")
            Dim GuardarCajero = Await Task.Run(Function() ApiFacturacion.GuardarCajero(Cajero))
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If GuardarCajero.Item1.Resultado = ApiEstado.OK Then
                AlbeNor.PeldenixMensaje.Mostrar("Cajero guardado Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)

            Else
                AlbeNor.PeldenixMensaje.Mostrar(GuardarCajero.Item1.DetalleTexto(), "No se Pudo Guardar El Cajero", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Clearing runs whatever the save result, which also reloads the grid and proposes the
            ' next code.
            LimpiarCajero()

        End If
    End Sub

    ''' <summary>
    ''' CajeroActual is replaced first so the previously selected row is no longer written by
    ''' GetCajero. Each weekday defaults to 00:00 through 23:59.
    ''' </summary>
    Private Async Sub LimpiarCajero()
        CajeroActual = New Cajero
        ' Emptying the code box is what lets GenerarSecuencial propose a new code at the end.
        txbCodCajero.ValordelControl = Nothing
        txbUsuarioSistema.ValordelControl = Nothing
        txbOficina.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        chbHaceDevolucion.IsChecked = False
        cbxEstado.ValordelControl = 1
        LunIni.EditValue = "00:00"
        LunFin.EditValue = "23:59"
        MaIni.EditValue = "00:00"
        MaFin.EditValue = "23:59"
        MiIni.EditValue = "00:00"
        MiFin.EditValue = "23:59"
        JuIni.EditValue = "00:00"
        JuFin.EditValue = "23:59"
        ViIni.EditValue = "00:00"
        ViFin.EditValue = "23:59"
        SaIni.EditValue = "00:00"
        SaFin.EditValue = "23:59"
        DoIni.EditValue = "00:00"
        DoFin.EditValue = "23:59"
        ' The reload is awaited so GenerarSecuencial sees the refreshed ListaCajeros, including a
        ' cashier just saved.
        Await CargarListaCajeros()
        GenerarSecuencial()
    End Sub


#End Region

    ''' <summary>
    ''' The lists load in sequence under one overlay whose text changes per step. The cashier list
    ''' must finish before GenerarSecuencial runs.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Return
        End If
        CargarImagenesFormulario()
        CrearGrillCajeros()

        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Lista de Cajeros...")
        Await CargarListaCajeros()

        AlbeNor.PeldenixCargando.SetText("Cargando Lista de Oficinas...", Me)
        Await CargarOficinas()

        AlbeNor.PeldenixCargando.SetText("Cargando Lista de Vendedores...", Me)
        Await CargarListaVendedores()

        AlbeNor.PeldenixCargando.SetText("Cargando Lista de Usuarios...", Me)
        Await CargarListaUsuario()

        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        GenerarSecuencial()
        cbxEstado.ValordelControl = 1
        BtnEliminarCajero.IsEnabled = False
        ' Attaching after the first load means UpdateFromObservable can reload lists from then on.
        ' CargoForm prevents attaching twice.
        Observable.Attach(Me)
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Each event reloads only its matching list. Other events, including any for vendors, are
    ''' ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCajeros
                Await CargarListaCajeros()
                Exit Select
            Case TiposEventosObservables.ActualizarUsuarios
                Await CargarListaUsuario()
                Exit Select
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
                Exit Select
            Case Else
                Exit Select
        End Select
    End Sub

#Region "Metodos Asincronos"
    ''' <summary>
    ''' On success, ListaCajeros is replaced and an empty result clears the grid with a notice. On
    ''' API failure, both the list and the grid keep their previous contents.
    ''' </summary>
    Public Async Function CargarListaCajeros() As Task(Of Boolean)
        Dim CargarCajeros = Await Task.Run(Function() ApiFacturacion.GetCajero(0))
        If CargarCajeros.Item1.Resultado = ApiEstado.OK Then
            ListaCajeros = CargarCajeros.Item2
            If ListaCajeros.Count > 0 Then
                gridListaCajeros.Datos = ListaCajeros

            Else
                AlbeNor.PeldenixMensaje.Mostrar("No se encontró registros de Cajeros", "Error", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                gridListaCajeros.Datos = Nothing
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar(CargarCajeros.Item1.DetalleTexto(), "Error Cargando Registros de Cajeros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the office selector from the general API on a worker thread. On failure, the earlier
    ''' list is kept, and it always returns True.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim OficinasDB = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
        If OficinasDB.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = OficinasDB.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(OficinasDB.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region
End Class
