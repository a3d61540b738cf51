' Edits fixed-asset groups, each with a code, a description, a depreciation method and a set of
' ledger accounts picked from the chart of accounts. On load the form fetches the group list, the
' chart of accounts and the branch account list, in that order, through background API calls. It
' refreshes the chart whenever the observable raises ActualizarCuentas. Picking a group from the
' grid, from the F5 search window or by typing an existing code copies it into the inputs through
' SetGrupoActivo and keeps it in GrupoActivo. Saving copies the inputs back through
' GetGrupoActivo. Each account picker calls VerificarCuentas, which uses esEnfocado to decide
' between locking the account of a loaded group and rejecting an account with balance or
' movements.
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports PrireNor
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Interaction logic for frmGruposActivoFijosCrear.xaml
''' </summary>
Public Class frmGruposActivoFijosCrear
    Implements IObserver


    ''' <summary>
    ''' Last group list returned by the API; GenerarCodigoGrupo and the code-exit lookup search it,
    ''' so it must be loaded before the user types a code.
    ''' </summary>
    Private ListaGruposActivos As List(Of ActivoGrupo)
    Private ListaPlandeCuentas As List(Of PlanDeCuentas)
    ''' <summary>
    ''' Group being edited, shared by select, save and delete; it can be the same instance as a grid
    ''' row, so GetGrupoActivo writes straight into that row object.
    ''' </summary>
    Private GrupoActivo As ActivoGrupo = New ActivoGrupo
    ''' <summary>
    ''' Permission flags start as True and carry PermisoSistema attributes; Transacciones and the
    ''' export handler read them to enable actions.
    ''' </summary>
    <PermisoSistema(23005)> Dim PermiteGuardar As Boolean = True
    <PermisoSistema(23006)> Dim PermiteEliminar As Boolean = True
    <PermisoSistema(23007)> Dim PermiteImprimir As Boolean = True
    <PermisoSistema(23008)> Dim PermiteExportar As Boolean = True

    ''' <summary>
    ''' Set at the end of the first load so a repeated Loaded event does not fetch the data and
    ''' attach the observer again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Branch account list; VerificarCuentas treats any account present here as in use, and
    ''' CargarListaPlanSucursal guarantees it is never Nothing after loading.
    ''' </summary>
    Private ListaSucursal As List(Of PlanSucursal)

    ''' <summary>
    ''' Method code "0" to "3" as a string, copied from cbxMetodoDevalua; it picks the label text
    ''' and decides whether the method accounts are required on save.
    ''' </summary>
    Dim tipo As String = ""
    ''' <summary>
    ''' Re-entrancy guard for VerificarCuentas, so a change raised while a check is running is not
    ''' checked again.
    ''' </summary>
    Dim ocupado As Boolean = False
    ''' <summary>
    ''' True while an existing group is loaded (set by SetGrupoActivo, cleared by Limpiar); it
    ''' switches the account checks from showing an error to silently locking the field.
    ''' </summary>
    Dim esEnfocado As Boolean = False

    ''' <summary>
    ''' Runs on the UI thread as an Async Sub, so when the chart of accounts changes elsewhere the
    ''' five account pickers get the new list without reopening the form.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                'Aqui Se actualiza la lista del Plan de Cuentas
                Await CargarListaPlandeCuentas()
        End Select
    End Sub

    ''' <summary>
    ''' Applies the permission flags to the buttons and the grid export; it runs last during load,
    ''' so it overrides the print state that CargarListaGruposActivos set from the list size.
    ''' </summary>
    Private Sub Transacciones()
        'Permisos del Sistema
        btnEliminar.IsEnabled = PermiteEliminar
        btnImprimir.IsEnabled = PermiteImprimir
        gridListagruposContables.MostrarBotonExportar = PermiteExportar
        btnGuardar.IsEnabled = PermiteGuardar
    End Sub

    ''' <summary>
    ''' Uses relative pack URIs of the form "/Assembly;component/path", so the icons are resources
    ''' compiled into the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a property name of ActivoGrupo; NombreFormaPV and NombreEstado show
    ''' display names rather than the stored codes.
    ''' </summary>
    Private Sub CrearGrillaListaGrupoContable()
        Dim columnas = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "CodGrupo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción de Grupo Contable", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaVrHis", .Titulo = "Cta Vr Histórico", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreFormaPV", .Titulo = "Método Devalúa", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaPVal", .Titulo = "Cta Devalúa", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaGPVal", .Titulo = "Cta Gasto Devalúa", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaVal", .Titulo = "Cta Valorizaciones", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaDet", .Titulo = "Cta Deterioro", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado Grupo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridListagruposContables.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Proposes the next code only when the code box is blank: it takes the highest existing
    ''' CodGrupo plus one, so codes 3, 7 and 5 give "8", and an empty list gives "1".
    ''' </summary>
    Private Sub GenerarCodigoGrupo()
        If String.IsNullOrWhiteSpace(txbCodGrupo.ValordelControl) Then
            If ListaGruposActivos.Count > 0 Then
                ' Sorting ascending and taking Last picks the maximum; adding 1L keeps the
                ' arithmetic in Long before it is turned back into text.
                txbCodGrupo.ValordelControl = CStr(ListaGruposActivos.OrderBy(Function(P) P.CodGrupo).ToList().Last.CodGrupo + 1L)
                txbNombreGrupo.Enfocar()
            Else
                txbCodGrupo.ValordelControl = "1"
                txbNombreGrupo.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the user leaves the code box, a code that matches a loaded group pulls that group into
    ''' the form. An unmatched code is left as typed, so it becomes a new group on save.
    ''' </summary>
    Private Sub txbCodGrupo_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbCodGrupo.ValordelControl) Then
            txbCodGrupo.Enfocar()
            Return
        End If
        If ListaGruposActivos.Count > 0 Then
            ' The comparison mixes the numeric CodGrupo with the control value, so VB converts
            ' between them; "07" and 7 are equal here.
            Dim Buscador = ListaGruposActivos.Where(Function(G) G.CodGrupo = txbCodGrupo.ValordelControl).ToList
            If Buscador.Count > 0 Then
                Dim GrupoEncontrado = Buscador.First
                SetGrupoActivo(GrupoEncontrado)
                GrupoActivo = GrupoEncontrado
                txbNombreGrupo.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Method "0" hides the method account panel and clears both of its accounts. Methods "1" to
    ''' "3" show the panel and relabel the first account as depreciation, amortisation or depletion.
    ''' Other values leave the panel as it is.
    ''' </summary>
    Private Sub cbxMetodoDevalua_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        tipo = cbxMetodoDevalua.ValordelControl
        Select Case tipo
            Case "0"
                panelcuentas.Visibility = Visibility.Collapsed
                txbCtaCambia.ValordelControl = Nothing
                txbCtaGasto.ValordelControl = Nothing
            Case "1"
                panelcuentas.Visibility = Visibility.Visible
                txbCtaCambia.TextoLabel = "Cuenta de Depreciación:"
            Case "2"
                panelcuentas.Visibility = Visibility.Visible
                txbCtaCambia.TextoLabel = "Cuenta de Amortización:"
            Case "3"
                panelcuentas.Visibility = Visibility.Visible
                txbCtaCambia.TextoLabel = "Cuenta de Agotamiento:"

        End Select
    End Sub

    ''' <summary>
    ''' When a loaded group's account has movements, the field is disabled so the account cannot be
    ''' swapped. For a new group, VerificarCuentas has already shown the error, so the value is
    ''' cleared and the field stays editable.
    ''' </summary>
    Private Sub txbCtaValorH_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If Not IsNothing(txbCtaValorH.ItemSeleccionado) Then
            Dim CuentaSeleccionada As PlanDeCuentas = txbCtaValorH.ItemSeleccionado
            Dim TieneMovimiento As Boolean = VerificarCuentas(CuentaSeleccionada, "Valor Histórico")
            If TieneMovimiento And esEnfocado Then
                txbCtaValorH.IsEnabled = False
            ElseIf TieneMovimiento Then
                txbCtaValorH.ValordelControl = Nothing
                txbCtaValorH.IsEnabled = True
            Else
                txbCtaValorH.IsEnabled = True
            End If
        End If
    End Sub

    Private Sub txbCtaCambia_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' Builds the account title for the error message from the current method; with no method
        ' chosen the title stays empty.
        Dim titulo = ""
        Select Case tipo
            Case "1"
                titulo = "de Depreciacion"
            Case "2"
                titulo = "de Amortización"
            Case "3"
                titulo = "de Agotamiento"
        End Select
        If Not IsNothing(txbCtaCambia.ItemSeleccionado) Then
            Dim CuentaSeleccionada As PlanDeCuentas = txbCtaCambia.ItemSeleccionado
            Dim TieneMovimiento As Boolean = VerificarCuentas(CuentaSeleccionada, titulo)
            ' Locks the method combo together with the account, because changing the method would
            ' hide or clear an account that is already in use.
            If TieneMovimiento And esEnfocado Then
                txbCtaCambia.IsEnabled = False
                cbxMetodoDevalua.IsEnabled = False
            ElseIf TieneMovimiento Then
                txbCtaCambia.ValordelControl = Nothing
                txbCtaCambia.IsEnabled = True
                cbxMetodoDevalua.IsEnabled = True
            Else
                txbCtaCambia.IsEnabled = True
                cbxMetodoDevalua.IsEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lock-or-clear rule as the historic value account, applied to the impairment account.
    ''' </summary>
    Private Sub txbCtaDeterioro_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If Not IsNothing(txbCtaDeterioro.ItemSeleccionado) Then
            Dim CuentaSeleccionada As PlanDeCuentas = txbCtaDeterioro.ItemSeleccionado
            Dim TieneMovimiento As Boolean = VerificarCuentas(CuentaSeleccionada, "Deterioro")
            If TieneMovimiento And esEnfocado Then
                txbCtaDeterioro.IsEnabled = False
            ElseIf TieneMovimiento Then
                txbCtaDeterioro.ValordelControl = Nothing
                txbCtaDeterioro.IsEnabled = True
            Else
                txbCtaDeterioro.IsEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lock-or-clear rule, applied to the revaluation account.
    ''' </summary>
    Private Sub txbCtaValorizacion_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If Not IsNothing(txbCtaValorizacion.ItemSeleccionado) Then
            Dim CuentaSeleccionada As PlanDeCuentas = txbCtaValorizacion.ItemSeleccionado
            Dim TieneMovimiento As Boolean = VerificarCuentas(CuentaSeleccionada, "Valorización")
            If TieneMovimiento And esEnfocado Then
                txbCtaValorizacion.IsEnabled = False
            ElseIf TieneMovimiento Then
                txbCtaValorizacion.ValordelControl = Nothing
                txbCtaValorizacion.IsEnabled = True
            Else
                txbCtaValorizacion.IsEnabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the account is in use, meaning it has any movement count in its statistics
    ''' or appears in the branch account list. A call made while another check runs returns False at
    ''' once without checking. Any exception resets the guard and also returns False.
    ''' </summary>
    Private Function VerificarCuentas(seleccionado As PlanDeCuentas, Optional titulolb As String = Nothing) As Boolean
        Dim TieneSaldos As Boolean = False
        Dim EstaenSucursal As Boolean = False
        Dim TieneMovimientos As Boolean = False
        Try
            If Not ocupado Then
                ocupado = True
                If Not IsNothing(seleccionado) Then
                    ' Only the movement count is read here; an account with CantMovimientos of 0
                    ' passes this step even if it has other data.
                    If seleccionado.CuentaEstadisticas.CantMovimientos > 0 Then
                        TieneSaldos = True
                    End If
                End If

                'EstaenSucursal

                If Not IsNothing(seleccionado.Codigo) Then
                    ' The Count() result is used as a Boolean, so any non-zero number of branch
                    ' rows for this account code counts as true.
                    If ListaSucursal.Where(Function(p) p.Cuenta = seleccionado.Codigo).Count() Then
                        EstaenSucursal = True
                    End If
                End If


                ' For a loaded group the result only locks the field; for a new group the user
                ' also gets an error naming the account code and name.
                If esEnfocado Then
                    If TieneSaldos Or EstaenSucursal Then
                        TieneMovimientos = True
                    End If
                Else
                    If TieneSaldos Or EstaenSucursal Then
                        PeldenixMensaje.Mostrar($"La Cuenta { titulolb}: Tiene Saldo y/o Movimientos, No Puede Asignarse. Cuenta {seleccionado.Codigo} {seleccionado.NombreCuenta}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        TieneMovimientos = True
                    End If
                End If
                ' Cleared only after every check, so controls cleared or disabled by the caller
                ' afterwards are not blocked by a stale guard.
                ocupado = False
            End If
        Catch ex As Exception
            ocupado = False
        End Try


        Return TieneMovimientos
    End Function

    ''' <summary>
    ''' Enter on the last account field moves focus straight to Save.
    ''' </summary>
    Private Sub txbCtaValorizacion_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Copies the inputs into the shared GrupoActivo instance and returns it. Blank optional
    ''' accounts (method, expense and revaluation) are stored as "0" rather than Nothing, so method
    ''' "0" saves with zero accounts.
    ''' </summary>
    Private Function GetGrupoActivo() As ActivoGrupo
        GrupoActivo.CodGrupo = txbCodGrupo.ValordelControl
        GrupoActivo.Descripcion = txbNombreGrupo.ValordelControl
        GrupoActivo.CtaVrHis = txbCtaValorH.ValordelControl
        GrupoActivo.FormaPV = cbxMetodoDevalua.ValordelControl
        GrupoActivo.CtaDet = txbCtaDeterioro.ValordelControl
        GrupoActivo.Estado = cbxEstado.ValordelControl
        If Not IsNothing(txbCtaCambia.ValordelControl) Then
            GrupoActivo.CtaPVal = txbCtaCambia.ValordelControl
        Else
            GrupoActivo.CtaPVal = "0"
        End If
        If Not IsNothing(txbCtaGasto.ValordelControl) Then
            GrupoActivo.CtaGPVal = txbCtaGasto.ValordelControl
        Else
            GrupoActivo.CtaGPVal = "0"
        End If
        If Not IsNothing(txbCtaValorizacion.ValordelControl) Then
            GrupoActivo.CtaVal = txbCtaValorizacion.ValordelControl
        Else
            GrupoActivo.CtaVal = "0"
        End If

        Return GrupoActivo
    End Function

    ''' <summary>
    ''' Sets esEnfocado before filling the inputs, so the account change handlers fired by these
    ''' assignments lock accounts in use instead of clearing them.
    ''' </summary>
    Private Sub SetGrupoActivo(Grupo As ActivoGrupo)
        esEnfocado = True
        'Verificar si tiene movimientos en la tabla Activos
        If Grupo.NumActivos = 0 Then
            btnEliminar.IsEnabled = PermiteEliminar
        Else
            btnEliminar.IsEnabled = False
        End If
        'Aqui se Cargan los Datos del Grupo en los Text Box
        txbCodGrupo.ValordelControl = Grupo.CodGrupo
        txbNombreGrupo.ValordelControl = Grupo.Descripcion
        cbxMetodoDevalua.ValordelControl = Grupo.FormaPV
        txbCtaValorH.ValordelControl = Grupo.CtaVrHis
        txbCtaCambia.ValordelControl = Grupo.CtaPVal
        txbCtaGasto.ValordelControl = Grupo.CtaGPVal
        txbCtaDeterioro.ValordelControl = Grupo.CtaDet
        txbCtaValorizacion.ValordelControl = Grupo.CtaVal

        'Estos Controles no se Pueden Editar
        txbCodGrupo.SoloLectura = True
        ' Estado is a Boolean on the group but the combo works with 1 and 0, so True maps to 1
        ' (the value Limpiar uses for new groups).
        cbxEstado.ValordelControl = IIf(Grupo.Estado, 1, 0)
    End Sub

    ''' <summary>
    ''' SetGrupoActivo fills the form first, and then the grid row itself becomes GrupoActivo, so
    ''' later edits and deletes act on that row object.
    ''' </summary>
    Private Sub gridListagruposContables_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridListagruposContables.ItemSeleccionado) Then
            Dim Seleccionado = gridListagruposContables.ItemSeleccionado
            SetGrupoActivo(Seleccionado)
            GrupoActivo = Seleccionado
            txbNombreGrupo.Enfocar()
        End If
    End Sub


    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Exports to Excel only with permission; the empty name and Nothing argument are passed
    ''' unchanged to the grid control.
    ''' </summary>
    Private Sub gridListagruposContables_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        If PermiteExportar = True Then
            gridListagruposContables.ExportarExcel("", Nothing)
        End If
    End Sub

#Region "Llamadas al Api"

    ''' <summary>
    ''' Calls the API off the UI thread. On success an empty list leaves the grid empty and disables
    ''' printing. On failure the previous list is kept and the error text is shown. It returns True
    ''' in every case.
    ''' </summary>
    Private Async Function CargarListaGruposActivos() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiActivos.GetActivosGrupos(0))
        If response.Item1.Resultado = ApiEstado.OK Then

            ListaGruposActivos = response.Item2
            If ListaGruposActivos.Count > 0 Then
                gridListagruposContables.Datos = ListaGruposActivos
                btnImprimir.IsEnabled = PermiteImprimir
            Else
                gridListagruposContables.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando la lista de Grupos Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    'Aqui Cargamos La Lista Del Plan de Cuentas.
    Private Async Function CargarListaPlandeCuentas() As Task(Of Boolean)
        ' Requests the chart of accounts with one flag set to True and one filter set to 0,
        ' leaving the rest unset. The same list feeds all five account pickers, so a refresh
        ' reaches every one of them together.
        Dim response = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If response.Item1.Resultado = ApiEstado.OK Then

            ListaPlandeCuentas = response.Item2
            If ListaPlandeCuentas.Count > 0 Then
                txbCtaValorH.ListaDatos = ListaPlandeCuentas
                txbCtaCambia.ListaDatos = ListaPlandeCuentas
                txbCtaGasto.ListaDatos = ListaPlandeCuentas
                txbCtaDeterioro.ListaDatos = ListaPlandeCuentas
                txbCtaValorizacion.ListaDatos = ListaPlandeCuentas
            Else
                txbCtaValorH.ListaDatos = Nothing
                txbCtaCambia.ListaDatos = Nothing
                txbCtaGasto.ListaDatos = Nothing
                txbCtaDeterioro.ListaDatos = Nothing
                txbCtaValorizacion.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando la lista de Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarListaPlanSucursal() As Task(Of Boolean)
        ' Loads the branch account list that VerificarCuentas searches for accounts already in
        ' use.
        Dim response = Await Task.Run(Function() ApiContabilidad.GetPlanSucursal(Nothing, 0))
        If response.Item1.Resultado = ApiEstado.OK Then

            ListaSucursal = response.Item2


        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando la lista de Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Whatever the API outcome, an empty list replaces Nothing, so the lookup in
        ' VerificarCuentas always has a list to search.
        If IsNothing(ListaSucursal) Then ListaSucursal = New List(Of PlanSucursal)
        Return True
    End Function
#End Region

#Region "Propiedades del Formato de la Pantalla"

    ''' <summary>
    ''' F5 or the Right arrow opens a search window built from a fresh API fetch. Enter proposes the
    ''' next free code instead.
    ''' </summary>
    Private Async Sub txbCodGrupo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Or e.Key = Key.Right Then
            Dim response = Await Task.Run(Function() ApiActivos.GetActivosGrupos(0))
            If response.Item2.Count > 0 Then
                Dim ListaGrupos = response.Item2

                Dim columnas As New ListaColumnaGrilla()
                columnas.Add(New ColumnaGrilla() With {.Dato = "CodGrupo", .Titulo = "Código"})
                columnas.Add(New ColumnaGrilla() With {.Dato = "Descripcion", .Titulo = "Descripción"})
                columnas.Add(New ColumnaGrilla() With {.Dato = "NombreFormaPV", .Titulo = "Metodo Devalua"})

                Dim ventanamemoria = New PeldenixBusqueda With {.Columnas = columnas}
                ventanamemoria.Datos = ListaGrupos

                ' A Nothing result means the window was closed without choosing, so focus returns
                ' to the code box and nothing is loaded.
                Dim resultado = PeldenixVentana.Mostrar(ventanamemoria, "Seleccione Un grupo Contable", Me, 350, 900, False, False, 0, SizeToContent.Manual)
                If IsNothing(resultado) Then
                    txbCodGrupo.Enfocar()
                    Return
                End If

                ' The chosen row becomes GrupoActivo before the form is filled, the reverse of the
                ' grid selection order; both end with the same group in the field and the inputs.
                GrupoActivo = ventanamemoria.ItemSeleccionado
                SetGrupoActivo(GrupoActivo)
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

            End If
        ElseIf e.Key = Key.Return Then
            GenerarCodigoGrupo()
        End If

    End Sub

    ''' <summary>
    ''' Resets the form to a new group: empty inputs, method 0, state 1, delete disabled, account
    ''' fields unlocked and the code editable. It then reloads the group list, so the grid reflects
    ''' the latest save or delete before focus returns to the code box.
    ''' </summary>
    Private Async Sub Limpiar()
        GrupoActivo = New ActivoGrupo()
        txbCodGrupo.ValordelControl = Nothing
        txbNombreGrupo.ValordelControl = Nothing
        cbxMetodoDevalua.ValordelControl = 0
        txbCtaValorH.ValordelControl = Nothing
        txbCtaCambia.ValordelControl = Nothing
        txbCtaGasto.ValordelControl = Nothing
        txbCtaDeterioro.ValordelControl = Nothing
        txbCtaValorizacion.ValordelControl = Nothing
        cbxEstado.ValordelControl = 1
        btnEliminar.IsEnabled = False
        esEnfocado = False
        txbCtaValorH.IsEnabled = True
        txbCtaCambia.IsEnabled = True
        txbCtaDeterioro.IsEnabled = True
        txbCtaValorizacion.IsEnabled = True
        cbxMetodoDevalua.IsEnabled = True
        txbCodGrupo.SoloLectura = False
        txbCtaValorH.SoloLectura = False
        Await CargarListaGruposActivos()
        txbCodGrupo.Enfocar()
    End Sub

    ''' <summary>
    ''' Runs every required-field check before returning, so all missing fields are flagged at once.
    ''' Nothing is saved while any of them is empty.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        'variable de seguridad para validar campos requeridos
        Dim hayerror As Boolean = False
        '-------Valida campos requeridos Aqui-----------
        If IsNothing(txbNombreGrupo.ValordelControl) Then
            hayerror = True
            txbNombreGrupo.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbCtaValorH.ValordelControl) Then
            hayerror = True
            txbCtaValorH.TieneErrorControl = True
        End If
        'se valida solo si la cota del metodo es diferente de 0, si selecciona 0 no se activa campo requerido
        If tipo <> "0" Then
            If String.IsNullOrWhiteSpace(txbCtaCambia.ValordelControl) Then
                hayerror = True
                txbCtaCambia.TieneErrorControl = True
            End If
        End If
        'se valida solo si la cota del metodo es diferente de 0, si selecciona 0 no se activa campo requerido

        If tipo <> "0" Then
            If String.IsNullOrWhiteSpace(txbCtaGasto.ValordelControl) Then
                hayerror = True
                txbCtaGasto.TieneErrorControl = True
            End If
        End If
        If String.IsNullOrWhiteSpace(txbCtaDeterioro.ValordelControl) Then
            hayerror = True
            txbCtaDeterioro.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbCtaValorizacion.ValordelControl) Then
            hayerror = True
            txbCtaValorizacion.TieneErrorControl = True
        End If



        If hayerror = True Then
            Return
        End If

        Dim guardar = True
        'Aqui Busco si ese grupo Contable se Esta repitiendo en la Tabla
        If Not IsNothing(gridListagruposContables.Datos) Then
            'Esto lo hago para buscar si existe el grupo mas adelante
            Dim ListaGrupos As List(Of ActivoGrupo) = gridListagruposContables.Datos
            ' A group whose code is already in the grid is an update, so the user must confirm it;
            ' answering No cancels the save without any call.
            If ListaGrupos.Where(Function(a) a.CodGrupo = GrupoActivo.CodGrupo).Count > 0 Then
                If PeldenixMensaje.Mostrar($"¿Desea Actualizar el Grupo Activo ({GrupoActivo.CodGrupo} {GrupoActivo.Descripcion}) Para Manejo de Activos Fijos?", "", MessageBoxButton.YesNo) = MessageBoxResult.No Then
                    guardar = False
                End If
            End If
        End If
        If guardar Then
            'De Aqui Hacia Abajo Empieza ya la Logica de Clases
            'Dimensionamos la que tiene las Propiedades para que se Guarde en la DB
            Dim Datos As ActivoGrupo
            'Le damos los valores que se le van a enviar
            Datos = GetGrupoActivo()
            'Esto crea un hilo Aparte para que se Pueda ejecutar la accion del api
            PeldenixCargando.SetCargando(Me, "Guardando...")

            ' Runs the save off the UI thread behind the loading overlay; the overlay is removed
            ' before any message so the message is not covered.
            Dim response = Await Task.Run(Function() ApiActivos.GuardarGrupoActivo(Datos))

            'Aqui termina el hilo pero esto tiene que ejecutar luego de terminar el proceso 
            PeldenixCargando.RemoveCargando(Me)
            If response.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' A successful save resets the form and reloads the grid through Limpiar.
                Limpiar()
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "No se Pudo Guardar El grupo Contable", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes by code in the background. The form is reset and the
    ''' list reloaded whether the delete succeeds or fails.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(GrupoActivo) Then
            Exit Sub
        End If
        If (PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar el Grupo Contable : {GrupoActivo.CodGrupo} {GrupoActivo.Descripcion}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes) Then
            Dim response = Await Task.Run(Function() ApiActivos.EliminarGrupoActivo(GrupoActivo.CodGrupo))
            If response.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error al Eliminar el Grupo Activo", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            Limpiar()

        End If
    End Sub

    ''' <summary>
    ''' Builds the report from exactly the rows in the grid, off the UI thread, using the session
    ''' report parameters, then shows a preview.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(gridListagruposContables.Datos) Then Exit Sub

        Dim ListaReport = CType(gridListagruposContables.Datos, List(Of ActivoGrupo))
        'Esto crea un hilo Aparte para que se Pueda ejecutar la accion del api
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

        Dim Report = Await Task.Run(Function() ReportControllerActivos.GetRptGruposActivos(Parametros.GetReportSesion, ListaReport))

        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(Report, Nothing, True)

    End Sub
#End Region

    ''' <summary>
    ''' Load order matters: the group list is needed for code lookup, and the chart and branch lists
    ''' are needed by the account checks. The observer is attached only after all three lists are
    ''' loaded, and permissions are applied last, so they win over the state set while loading.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = True Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaListaGrupoContable()
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Grupos Contables Activos...")
        Await CargarListaGruposActivos()
        PeldenixCargando.SetText("Cargando Lista de plan de Cuentas...", Me)
        Await CargarListaPlandeCuentas()
        PeldenixCargando.SetText("Cargando Lista de plan Sucursal...", Me)
        Await CargarListaPlanSucursal()

        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        ' Defaults a new group to state 1 and method 0, the same defaults Limpiar uses.
        cbxEstado.ValordelControl = 1
        cbxMetodoDevalua.ValordelControl = 0
        txbCodGrupo.Enfocar()
        Transacciones()
        cargoForm = True

    End Sub

End Class
