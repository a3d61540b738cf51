' Edits one chart-of-accounts entry (PlanDeCuentas): it loads a given or new account into the
' form, lets the user change its properties and withholding concepts, and saves it through
' ApiContabilidad.GuardarCuentaContable. On Loaded it fills the lookup lists, deep-copies
' CuentaActual into CuentaOriginal, then runs CargaDatosCuenta, CargarDatosNuevos, Transacciones
' and ModificaAuxiliares in that order. Once yaCargoLaCuenta is set, the combo handlers compare
' each new value with CuentaOriginal, ask for confirmation through ConfirmarCambio, and put the
' original value back when the user refuses. Typing a code looks up names in ListadoCuentas or the
' plan service and collects missing levels in CtasExistentes, which are saved when the code field
' loses focus. Guardar calls GetObjeto to copy the controls back into CuentaActual, then checks
' the parent level, the withholding rule and the code length before saving.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Editors
Imports System.Windows.Controls.Primitives
Imports DevExpress.Xpf.Grid
Imports DevExpress.Utils
Imports AlbeNor
Imports ElreNor
Imports VelraRo
Imports System.Windows.Media.Color
Imports BelneLio
Imports System.ComponentModel
Imports Newtonsoft.Json

Public Class frmCuentaContableCreacion

    ''' <summary>
    ''' Account being edited, set by the caller before Loaded. A SecuencialCuenta above zero is
    ''' treated everywhere as an already stored account; zero or less means a new one. The account
    ''' search, SetObjeto, ConfirmarCambio and btnLimpiar all replace it. GetObjeto changes this
    ''' same instance and returns it.
    ''' </summary>
    Public Property CuentaActual As PlanDeCuentas
    ''' <summary>
    ''' Plan used for the child, parent and duplicate-code checks and for the F5 search.
    ''' CargarCuentas replaces it after missing levels are created. When it is empty, the search key
    ''' does nothing.
    ''' </summary>
    Public Property ListadoCuentas As List(Of PlanDeCuentas) = New List(Of PlanDeCuentas)

    ''' <summary>
    ''' Baseline for change detection: a JSON deep copy of CuentaActual taken on load and again
    ''' after each accepted change dialog. ValidaCtaActualAnterior overwrites its Codigo and
    ''' NombreCuenta with the parent account's values. GetObjeto uses a non-blank Codigo here to
    ''' decide whether to join both code parts.
    ''' </summary>
    Dim CuentaOriginal As PlanDeCuentas
    ''' <summary>
    ''' Gate for confirmations. While it is False, ConfirmarCambio returns True without a dialog and
    ''' the combo handlers skip their transition checks. SetObjeto sets it for stored accounts,
    ''' ValidaCtaActualAnterior sets it for an accepted new auxiliary, and btnLimpiar clears it.
    ''' </summary>
    Dim yaCargoLaCuenta As Boolean = False
    ''' <summary>
    ''' Withholding concepts shown in gridRetenciones. The add handler keeps at most one row per
    ''' Concepto, and the default handler keeps exactly one row marked Predeterminado. Guardar
    ''' attaches this list to CuentaActual.RetencionesCuenta.
    ''' </summary>
    Dim listaRetencionesCuenta As New List(Of CuentaRetencion)

#Region "PERMISOS"

    ''' <summary>
    ''' Each permission flag defaults to True and carries a number in its PermisoSistema attribute.
    ''' The detalla handler quotes the numbers of ActivarCxPyCxC and QuitarCxPyCxC in its denial
    ''' messages. Transacciones and the detalla handler read these flags.
    ''' </summary>
    <PermisoSistema(2010)>
    Dim PuedeGuardar As Boolean = True
    <PermisoSistema(2012)>
    Dim CambiarNombreCuenta As Boolean = True
    <PermisoSistema(2013)>
    Dim AgregarAuxiliares As Boolean = True
    <PermisoSistema(2015)>
    Dim PuedeCambiarTerceros As Boolean = True
    <PermisoSistema(2016)>
    Dim ModificaCentroCosto As Boolean = True
    <PermisoSistema(2017)>
    Dim ActivarCxPyCxC As Boolean = True
    <PermisoSistema(2018)>
    Dim QuitarCxPyCxC As Boolean = True
    <PermisoSistema(2019)>
    Dim UtilizaControlPersonalizado As Boolean = True
    <PermisoSistema(2025)>
    Dim CambiaPropiedades As Boolean = True
    ''' <summary>
    ''' Filled by ValidaCtaActualAnterior with the new child code and the typed name.
    ''' ConfirmarCambio passes them to the change dialog as CuentaNuevaCodigo and CuentaNuevaNombre.
    ''' </summary>
    Dim CodigoCuentaNuevaCambio As String
    Dim NombreCuentaNuevaCambio As String
    ''' <summary>
    ''' True when the typed code is missing from ListadoCuentas but the plan service returned it.
    ''' GuardaNiveles then drops the last collected entry instead of saving it. ValidarCodigo clears
    ''' it when the length is invalid.
    ''' </summary>
    Dim GuardaNivel As Boolean
    ''' <summary>
    ''' Plan-service accounts collected keystroke by keystroke, one per distinct CodCuenta.
    ''' GuardaNiveles saves each of them as a level. The list is reset when the code field is
    ''' emptied.
    ''' </summary>
    Dim CtasExistentes As New List(Of Cuenta)

#End Region

#Region "Metodos Especificos"

    ''' <summary>
    ''' Applies the permission flags. Only stored accounts get their name, cost-centre, property and
    ''' third-party fields locked and their save button tied to PuedeGuardar; new accounts keep
    ''' these editable. The withholding add button and the custom-control checkbox follow their
    ''' flags in both cases.
    ''' </summary>
    Private Sub Transacciones()
        If CuentaActual.SecuencialCuenta > 0 Then
            txbNombre.SoloLectura = Not CambiarNombreCuenta
            txbCentrodeCostos.SoloLectura = Not ModificaCentroCosto
            txbNaturaleza.SoloLectura = Not CambiaPropiedades
            txbClasificacion.SoloLectura = Not CambiaPropiedades
            txbDisponible.SoloLectura = Not CambiaPropiedades
            txbBancos.SoloLectura = Not CambiaPropiedades
            txbTerceros.SoloLectura = Not PuedeCambiarTerceros


            btnGuardar.IsEnabled = PuedeGuardar
        End If

        btnAgregarRetencion.IsEnabled = AgregarAuxiliares

        chbControlPersonalizado.IsEnabled = UtilizaControlPersonalizado

    End Sub

    ''' <summary>
    ''' Locks the general panel of stored accounts. Codes shorter than six characters are always
    ''' locked. Longer codes are locked only when a direct child exists: with "110505", the child
    ''' "11050501" locks it, but "1105050101" does not match because it is four characters longer.
    ''' </summary>
    Private Sub ModificaAuxiliares()
        'Si es niveles superiores
        If CuentaActual.SecuencialCuenta > 0 Then
            If CuentaActual.Codigo.Length >= 6 Then
                ' Each ? in the Like pattern matches exactly one character, so only children
                ' exactly two characters longer are counted.
                Dim CuentasHijas = ListadoCuentas.Where(Function(p) p.Codigo Like CuentaActual.Codigo & "??").ToList
                If CuentasHijas.Count > 0 Then
                    pnlGeneral.IsEnabled = False
                End If
            Else
                pnlGeneral.IsEnabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only a current (True) classification may be "disponible". Any other value disables that
    ''' field and forces it to "False". txbDisponible_ComboSelectionChanged applies the same chained
    ''' rule to the banks field.
    ''' </summary>
    Private Sub txbClasificacion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim esCorriente As Boolean = Convert.ToBoolean(txbClasificacion.ValordelControl)
        If esCorriente Then
            txbDisponible.IsEnabled = True
        Else
            txbDisponible.IsEnabled = False
            txbDisponible.ValordelControl = "False"
        End If

    End Sub

    Private Sub txbDisponible_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' The comparison is done on text because the value may hold either a Boolean or the string
        ' "True"; Convert.ToString turns both into "True".
        If Convert.ToString(txbDisponible.ValordelControl) = "True" Then
            txbBancos.IsEnabled = True
        Else
            txbBancos.IsEnabled = False
            txbBancos.ValordelControl = "False"
        End If
    End Sub

    ''' <summary>
    ''' F5 or the right arrow opens a search over ListadoCuentas, pre-filtered with the text typed
    ''' in the first code part. Choosing an account reloads the form with the same calls as Loaded,
    ''' except CargarDatosNuevos. Closing without a choice leaves the current account untouched.
    ''' </summary>
    Private Sub txbCodigo1_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.F5 Or e.Key = Key.Right Then
            Dim busqueda As String = ""
            If Not IsNothing(txbCodigo1.ValordelControl) Then
                busqueda = txbCodigo1.ValordelControl.ToString
            End If

            If ListadoCuentas.Count > 0 Then
                Dim columnas = New ListaColumnaGrilla From {
                    New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código"},
                    New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre de Cuenta", .AutoAncho = True}
                }

                ' The chosen row is read from busqueCuentas.ItemSeleccionado; the return value of
                ' Mostrar is only tested for Nothing.
                Dim busqueCuentas = New PeldenixBusqueda With {.Datos = ListadoCuentas, .Columnas = columnas, .Filtro = busqueda}
                Dim datosCuenta = PeldenixVentana.Mostrar(busqueCuentas, "Listado de cuentas", Me, 400, 600, False, False, 0, SizeToContent.Manual)

                If Not IsNothing(datosCuenta) Then
                    CuentaActual = busqueCuentas.ItemSeleccionado
                    CargaDatosCuenta()
                    Transacciones()
                    ModificaAuxiliares()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes the selected concept from the withholding list, matching it by Concepto. The default
    ''' row can never be removed, so the list always keeps its single default while it has rows.
    ''' </summary>
    Private Sub MenuEliminar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim retencionPlanCuentas As CuentaRetencion = gridRetenciones.ItemSeleccionado
        If retencionPlanCuentas.Predeterminado = False Then
            Dim retSel As CuentaRetencion = Nothing
            For Each ret In listaRetencionesCuenta
                If ret.Concepto = retencionPlanCuentas.Concepto Then
                    retSel = ret
                End If
            Next
            If Not IsNothing(retSel) Then
                listaRetencionesCuenta.Remove(retSel)
                ' The same list instance is assigned back, so clearing Datos first gives the grid
                ' a different value and makes it show the change.
                gridRetenciones.Datos = Nothing
                gridRetenciones.Datos = listaRetencionesCuenta
            End If

        Else

            PeldenixMensaje.Mostrar("No se puede eliminar un concepto de retencion que esta marcado como Predeterminado.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Sub

    ''' <summary>
    ''' Makes the selected concept the only default by setting Predeterminado to True on its row and
    ''' False on every other row. Choosing the row that is already the default shows an error
    ''' instead.
    ''' </summary>
    Private Sub MenuPredeterminado_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim retencionPlanCuentas As CuentaRetencion = gridRetenciones.ItemSeleccionado
        If retencionPlanCuentas.Predeterminado = False Then
            For Each ret In listaRetencionesCuenta
                If ret.Concepto = retencionPlanCuentas.Concepto Then
                    ret.Predeterminado = True
                Else
                    ret.Predeterminado = False
                End If
            Next
            gridRetenciones.Datos = Nothing
            gridRetenciones.Datos = listaRetencionesCuenta
        Else

            PeldenixMensaje.Mostrar("Ya el concepto esta marcado como Predeterminado.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Sub

    ''' <summary>
    ''' Fetches the statistics synchronously on the calling thread, unlike the list loads that use
    ''' Task.Run. The values are copied into the existing CuentaActual.CuentaEstadisticas, which
    ''' SetObjeto then shows as the movement count and final balance.
    ''' </summary>
    Private Sub CargarEstadisticas()
        Dim estadisticas As PlanDeCuentasEstadisticas = ApiContabilidad.GetCuentaEstadisticas(CuentaActual.Codigo)
        CuentaActual.CuentaEstadisticas.SaldoInicial = estadisticas.SaldoInicial
        CuentaActual.CuentaEstadisticas.SaldoFinal = estadisticas.SaldoFinal
        CuentaActual.CuentaEstadisticas.CantMovimientos = estadisticas.CantMovimientos
    End Sub

    ''' <summary>
    ''' Moves focus forward on Enter and back on Escape. Any error raised while moving focus is
    ''' ignored, so a key press never shows an exception.
    ''' </summary>
    Private Sub PresionaSiguienteCheckBox(sender As Object, e As KeyEventArgs)
        Try
            If e.Key = Key.Enter Then
                Helpers.EnfocarControles(e, False)
            ElseIf e.Key = Key.Escape Then
                Helpers.EnfocarControles(e, True)

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the defaults of a new account: every Boolean combo False, third parties and detalla
    ''' "N", and state "V". Stored accounts keep the values SetObjeto loaded. Runs after
    ''' CargaDatosCuenta on load and at the end of btnLimpiar.
    ''' </summary>
    Private Sub CargarDatosNuevos()
        'Cargar datos para nuevo
        If Not IsNothing(CuentaActual) Then
            If Not CuentaActual.SecuencialCuenta > 0 Then
                txbClasificacion.ValordelControl = False
                txbDisponible.ValordelControl = False
                txbBancos.ValordelControl = False
                txbNaturaleza.ValordelControl = False
                txbTerceros.ValordelControl = "N"
                txbDetalla.ValordelControl = "N"
                txbCentrodeCostos.ValordelControl = False
                txbEstado.ValordelControl = "V"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the controls into CuentaActual and returns that same instance. A stored account gets
    ''' modification stamps, and its code is rebuilt only when both parts have values. A new account
    ''' gets creation and modification stamps and is marked EsdeMovimiento. Its code is part one
    ''' plus part two when CuentaOriginal has a code, otherwise part one alone; for example, "1105"
    ''' and "05" give "110505".
    ''' </summary>
    Private Function GetObjeto() As PlanDeCuentas

        If CuentaActual.SecuencialCuenta > 0 Then
            CuentaActual.FechaModifica = Date.Now
            CuentaActual.UsuarioModifica = Parametros.UsuarioIngreso.Login
            'codigo
            If Not IsNothing(txbCodigo1.ValordelControl) And Not IsNothing(txbCodigo2.ValordelControl) Then
                CuentaActual.Codigo = txbCodigo1.ValordelControl.ToString & txbCodigo2.ValordelControl.ToString
            End If

        Else
            CuentaActual.FechaModifica = Date.Now
            CuentaActual.FechaGenera = Date.Now
            CuentaActual.UsuarioGenera = Parametros.UsuarioIngreso.Login
            'codigo
            If Not String.IsNullOrWhiteSpace(CuentaOriginal.Codigo) Then
                If Not IsNothing(txbCodigo1.ValordelControl) And Not IsNothing(txbCodigo2.ValordelControl) Then
                    CuentaActual.Codigo = txbCodigo1.ValordelControl.ToString & txbCodigo2.ValordelControl.ToString
                End If
            Else
                If Not IsNothing(txbCodigo1.ValordelControl) Then
                    CuentaActual.Codigo = txbCodigo1.ValordelControl.ToString
                End If
            End If
            CuentaActual.EsdeMovimiento = True

        End If
        ' A blank code becomes Nothing so the required-code check in Guardar rejects it.
        If String.IsNullOrWhiteSpace(CuentaActual.Codigo) Then CuentaActual.Codigo = Nothing

        'nombre
        If Not IsNothing(txbNombre.ValordelControl) Then
            CuentaActual.NombreCuenta = txbNombre.ValordelControl.ToString
        End If
        ' Convert.ToBoolean gives False for an empty combo and parses the strings "True" and
        ' "False".
        CuentaActual.Corriente = Convert.ToBoolean(txbClasificacion.ValordelControl)
        CuentaActual.Disponible = Convert.ToBoolean(txbDisponible.ValordelControl)
        CuentaActual.EsdeBancos = Convert.ToBoolean(txbBancos.ValordelControl)
        CuentaActual.NaturalezaCuenta = Convert.ToBoolean(txbNaturaleza.ValordelControl)
        'tercero
        If Not IsNothing(txbTerceros.ValordelControl) Then
            CuentaActual.TerCuenta = txbTerceros.ValordelControl.ToString
        End If
        'e_detalla
        If Not IsNothing(txbDetalla.ValordelControl) Then
            CuentaActual.Detalla = txbDetalla.ValordelControl.ToString
        End If
        'centroDeCosto
        CuentaActual.ManejaCentroCostos = Convert.ToBoolean(txbCentrodeCostos.ValordelControl)
        'estado
        If Not IsNothing(txbEstado.ValordelControl) Then
            CuentaActual.Estado = txbEstado.ValordelControl.ToString
        End If
        ' Each checkbox maps to one flag of the account.
        CuentaActual.PermiteMovtoCNat = chbMovContraNaturaleza.IsChecked.Value
        CuentaActual.PermiteSaldoCNat = chbSaldoContraNaturaleza.IsChecked.Value
        CuentaActual.EsdeAportes = chbAportes.IsChecked.Value
        CuentaActual.EsdeAnticipos = chbAnticipos.IsChecked.Value
        CuentaActual.UtilizaCP = chbControlPersonalizado.IsChecked.Value
        CuentaActual.CierraTer = chbConsolidarSaldo.IsChecked.Value

        ' A blank field stores 0. Non-numeric text makes the conversion throw, and Guardar catches
        ' that and reports it as "Interno Local".
        If Not String.IsNullOrWhiteSpace(txbControl.ValordelControl) Then
            CuentaActual.TipoCP = Convert.ToInt32(txbControl.ValordelControl)
        Else
            CuentaActual.TipoCP = 0
        End If
        If Not String.IsNullOrWhiteSpace(txbTerceroCierre.ValordelControl) Then
            CuentaActual.TerceroCierre = Convert.ToInt64(txbTerceroCierre.ValordelControl)
        Else
            CuentaActual.TerceroCierre = 0
        End If

        Return CuentaActual

    End Function

    ''' <summary>
    ''' Checks that the parent code exists in ListadoCuentas. Codes longer than two characters drop
    ''' their last two characters, so "110505" needs "1105" and "110" needs "1". Two-character codes
    ''' drop one, so "11" needs "1". A one-character code always passes.
    ''' </summary>
    Private Function TieneNivelSuperior(CuentaGuarda As PlanDeCuentas) As Boolean
        Dim codigoPadre As String = ""
        Dim ExisteNivel As Boolean
        If CuentaGuarda.Codigo.Length > 2 Then
            codigoPadre = Strings.Left(CuentaGuarda.Codigo, CuentaGuarda.Codigo.Length - 2)
            Dim CuentasHijas = ListadoCuentas.Where(Function(c) c.Codigo = codigoPadre).ToList
            If CuentasHijas.Count > 0 Then
                ExisteNivel = True
            Else
                ExisteNivel = False
            End If
        ElseIf CuentaGuarda.Codigo.Length = 2 Then
            codigoPadre = Strings.Left(CuentaGuarda.Codigo, 1)
            Dim CuentasHijas = ListadoCuentas.Where(Function(c) c.Codigo = codigoPadre).ToList
            If CuentasHijas.Count > 0 Then
                ExisteNivel = True
            Else
                ExisteNivel = False
            End If
        Else
            ExisteNivel = True
        End If

        Return ExisteNivel

    End Function

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub


    ''' <summary>
    ''' The handler reads the current check state, so it handles both checking and unchecking.
    ''' Checking enables the field and restores the account's TipoCP, where 0 shows as "0".
    ''' Unchecking disables and clears the field, which GetObjeto saves as 0.
    ''' </summary>
    Private Sub ChbControlPersonalizado_Checked(sender As Object, e As RoutedEventArgs)
        Dim estado As Boolean = chbControlPersonalizado.IsChecked.GetValueOrDefault
        If estado Then
            txbControl.IsEnabled = True
            txbControl.ValordelControl = CuentaActual.TipoCP.ToString
        Else
            txbControl.IsEnabled = False
            txbControl.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Works like the custom-control checkbox: checking restores TerceroCierre as text, and
    ''' unchecking clears the field, which GetObjeto saves as 0.
    ''' </summary>
    Private Sub ChbConsolidarSaldo_Checked(sender As Object, e As RoutedEventArgs)
        Dim estado As Boolean = chbConsolidarSaldo.IsChecked.GetValueOrDefault
        If estado Then
            txbTerceroCierre.IsEnabled = True
            txbTerceroCierre.ValordelControl = CuentaActual.TerceroCierre.ToString
        Else
            txbTerceroCierre.IsEnabled = False
            txbTerceroCierre.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds the concept picked in txbRetencion against the account code: both code parts joined, or
    ''' part one alone. Nothing happens without both a concept and a code. A concept code already in
    ''' the list is rejected with a message.
    ''' </summary>
    Private Sub BtnAgregarRetencion_Click(sender As Object, e As RoutedEventArgs)
        Dim concRet As RetencionConceptos = txbRetencion.ItemSeleccionado
        Dim codigoCtaRet As String = ""
        If Not IsNothing(txbCodigo1.ValordelControl) AndAlso Not IsNothing(txbCodigo2.ValordelControl) Then
            codigoCtaRet = txbCodigo1.ValordelControl.ToString & txbCodigo2.ValordelControl.ToString
        Else
            If Not IsNothing(txbCodigo1.ValordelControl) Then
                codigoCtaRet = txbCodigo1.ValordelControl.ToString
            End If
        End If
        If Not IsNothing(concRet) AndAlso Not String.IsNullOrWhiteSpace(codigoCtaRet) Then
            If (From r As CuentaRetencion In listaRetencionesCuenta Where r.Concepto = concRet.Codigo).Count = 0 Then
                ' The first concept added becomes the default. IIf returns Object, which is why
                ' Convert.ToBoolean is needed; with an empty list it yields True, otherwise False.
                listaRetencionesCuenta.Add(New CuentaRetencion With {.Concepto = concRet.Codigo, .ConceptoNombre = concRet.NombreConcepto, .Cuenta = codigoCtaRet, .Predeterminado = Convert.ToBoolean(IIf(listaRetencionesCuenta.Count = 0, True, False))})
                gridRetenciones.Datos = Nothing
                gridRetenciones.Datos = listaRetencionesCuenta
                txbRetencion.ValordelControl = Nothing
                txbRetencion.Enfocar()
            Else
                PeldenixMensaje.Mostrar("El concepto de retencion: " & concRet.Codigo & "-" & concRet.NombreConcepto & " ya esta agregado a la lista.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

#End Region

#Region "VALIDACION CODIGOS CAMBIO EN CODIGO"
    ''' <summary>
    ''' Runs on every change of the first code part. It clears the name, shows the name of an exact
    ''' ListadoCuentas match and stops there. Otherwise it asks the plan service, which sets
    ''' GuardaNivel and shows the name in upper case when found. Typing "110505" therefore queries
    ''' "1", "11", "110" and so on, and each code found is collected.
    ''' </summary>
    Private Sub BuscarCoincidenciaCodigo()
        txbNombre.ValordelControl = Nothing
        If Not String.IsNullOrWhiteSpace(txbCodigo1.ValordelControl) Then
            Dim Codigo As String = txbCodigo1.ValordelControl.ToString
            For Each Cuenta In ListadoCuentas
                If Cuenta.Codigo = Codigo Then
                    txbNombre.ValordelControl = Cuenta.NombreCuenta
                    Exit Sub
                End If
            Next

            ' Reaching here means no local match was found, so the name is still Nothing from the
            ' first line.
            If IsNothing(txbNombre.ValordelControl) Then
                Dim CuentaExi As Cuenta = BuscarNivelesCuenta(Codigo)
                If Not IsNothing(CuentaExi) Then
                    GuardaNivel = True
                    txbNombre.ValordelControl = CuentaExi.NomCuenta.ToUpper
                Else
                    GuardaNivel = False
                    txbNombre.ValordelControl = Nothing
                End If
            End If
        Else
            CtasExistentes = New List(Of Cuenta)
            txbNombre.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Queries the company's assigned plan for the code and takes the first result. That account is
    ''' added to CtasExistentes unless an entry with the same CodCuenta is already there. Returns
    ''' Nothing when the service finds nothing.
    ''' </summary>
    Private Function BuscarNivelesCuenta(Codigo As String) As Cuenta
        Dim CuentasColl = VelraRo.Seguridad.Seguridad.GetCuentas(Parametros.EmpresaIngreso.PlanAsignado, Codigo, "")
        If CuentasColl.Item2.Count > 0 Then
            Dim CuentaNivel As Cuenta = CuentasColl.Item2.First
            Dim CuentaExist = From C As Cuenta In CtasExistentes Where C.CodCuenta = Codigo
            If CuentaExist.Count = 0 Then
                CtasExistentes.Add(CuentaNivel)
            End If
            Return CuentaNivel
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True only for a code that is not yet in ListadoCuentas, whose parent (the code minus
    ''' its last two characters) is there, and whose parent has movements or a non-zero balance. On
    ''' True it stores the parent in CuentaOriginal, keeps the new code and name for the change
    ''' dialog, and sets yaCargoLaCuenta. An exception inside the block is ignored, and the value
    ''' computed so far is returned.
    ''' </summary>
    Private Function ValidaCtaActualAnterior(CuentaCodigo As String) As Boolean
        Dim Codigo As String = CuentaCodigo
        Dim Nivel As Integer = Codigo.Length
        Dim ValidaCta As Boolean = True
        If Nivel <= 6 And Nivel >= 11 Then
            ValidaCta = False
        End If
        Dim CuentaExiste As PlanDeCuentas = ListadoCuentas.FirstOrDefault(Function(c) c.Codigo = Codigo)
        If Not IsNothing(CuentaExiste) Then
            'La cuenta ya Existe
            ValidaCta = False
        End If
        Try
            ' For example, "11050501" looks for the parent "110505".
            Dim CodigoAnterior As String = Strings.Left(Codigo, Codigo.Length - 2)
            Dim CuentaAnterior As PlanDeCuentas = ListadoCuentas.FirstOrDefault(Function(c) c.Codigo = CodigoAnterior)
            If ValidaCta AndAlso Not IsNothing(CuentaAnterior) Then
                'Valida que la cuenta anterior tenga Movimientos o Saldos
                Dim TieneMovimientos = ApiContabilidad.CantidadMovimientosSaldosCuenta(CuentaAnterior.Codigo)
                ' Item2 is read as a movement count and Item3 as a balance that may be negative,
                ' so any movement or any non-zero balance qualifies.
                If TieneMovimientos.Item2 > 0 Or TieneMovimientos.Item3 <> 0 Then
                    CuentaOriginal.Codigo = CuentaAnterior.Codigo
                    CuentaOriginal.NombreCuenta = CuentaAnterior.NombreCuenta
                    CodigoCuentaNuevaCambio = Codigo
                    NombreCuentaNuevaCambio = txbNombre.ValordelControl.ToString
                    yaCargoLaCuenta = True
                Else
                    ValidaCta = False
                End If

            Else
                ValidaCta = False
            End If
        Catch ex As Exception

        End Try
        Return ValidaCta
    End Function

    ''' <summary>
    ''' Only lengths 1, 2, 4, 6, 8 and 10 pass. For example, "110" (odd, not 1) and "110505050505"
    ''' (over 10) set the control's error flag, which Guardar checks, and clear GuardaNivel.
    ''' </summary>
    Private Sub ValidarCodigo()
        If Not IsNothing(txbCodigo1.ValordelControl) Then
            Dim Codigo As String = txbCodigo1.ValordelControl.ToString
            Dim Nivel As Integer = Codigo.Length

            If Nivel Mod 2 <> 0 Then
                If Nivel <> 1 Then
                    txbCodigo1.TieneErrorControl = True
                    GuardaNivel = False
                End If
            Else
                If Nivel > 10 Then
                    txbCodigo1.TieneErrorControl = True
                    GuardaNivel = False
                End If
            End If

        End If
    End Sub
#End Region

#Region "Validaciones aqui"

    ''' <summary>
    ''' Leaving the name field is what starts the auxiliary-account check and its confirmation
    ''' dialog.
    ''' </summary>
    Private Sub txbNombre_SaleControl(sender As Object, e As EventArgs)
        ValidaCodigoAgregaAuxiliares()
    End Sub

    Private Sub TxbCodigo1_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        BuscarCoincidenciaCodigo()
    End Sub

    ''' <summary>
    ''' The length check runs first because it may clear GuardaNivel, and that decides whether
    ''' GuardaNiveles drops the last collected account.
    ''' </summary>
    Private Sub txbCodigo1_SaleControl(sender As Object, e As EventArgs)
        ValidarCodigo()
        GuardaNiveles()
    End Sub

    ''' <summary>
    ''' Starts over with a fresh account and baseline and clears yaCargoLaCuenta, so combo changes
    ''' no longer ask for confirmation. Both code parts become editable again and the controls are
    ''' emptied. CargarDatosNuevos then applies the new-account defaults when the fresh object's
    ''' SecuencialCuenta is not above zero.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        CuentaActual = New PlanDeCuentas
        CuentaOriginal = New PlanDeCuentas
        yaCargoLaCuenta = False
        txbCodigo1.SoloLectura = False
        txbCodigo2.SoloLectura = False
        txbCodigo1.ValordelControl = Nothing
        txbCodigo2.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        chbMovContraNaturaleza.IsChecked = False
        chbSaldoContraNaturaleza.IsChecked = False
        chbControlPersonalizado.IsChecked = False
        chbConsolidarSaldo.IsChecked = False
        chbAportes.IsChecked = False
        chbAnticipos.IsChecked = False
        txbControl.ValordelControl = Nothing
        txbTerceroCierre.ValordelControl = Nothing
        gridRetenciones.Datos = Nothing

        CargarDatosNuevos()

        pnlEstadisticaCuenta.Visibility = Visibility.Collapsed

        txbCodigo1.Enfocar()

    End Sub

    ''' <summary>
    ''' Closing with Nothing tells the caller no account was saved; Guardar closes with the saved
    ''' CuentaActual instead.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Cargas"
    ''' <summary>
    ''' Both code parts start read-only; CargaDatosCuenta unlocks part one only for a new account
    ''' without a code. The three lists load one after another under a loading overlay, and each
    ''' loader returns True even when its query fails, so loading always goes on.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        txbCodigo1.SoloLectura = True
        txbCodigo2.SoloLectura = True

        PeldenixCargando.SetCargando(Me, "Cargando...")

        'cargue listados
        PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
        Await CargarListaTerceros()
        PeldenixCargando.SetText("Cargando Controles Personalizados...", Me)
        Await CargarTipoControlPersonalizado()

        PeldenixCargando.SetText("Cargando Retenciones...", Me)
        Await CargarConceptosRetenciones()

        PeldenixCargando.RemoveCargando(Me)

        'grilla
        Dim botonEliminar As New DevExpress.Xpf.Bars.BarButtonItem
        botonEliminar.Content = "Quitar Retencion de la Cuenta"
        botonEliminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler botonEliminar.ItemClick, AddressOf MenuEliminar_ItemClick

        Dim botonPredeterminar As New DevExpress.Xpf.Bars.BarButtonItem
        botonPredeterminar.Content = "Establecer como Predeterminado"
        botonPredeterminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Aceptar_32x32.png", UriKind.Relative))
        AddHandler botonPredeterminar.ItemClick, AddressOf MenuPredeterminado_ItemClick

        gridRetenciones.AccionesMenu.Add(botonEliminar)
        gridRetenciones.AccionesMenu.Add(botonPredeterminar)

        'Clona el Objeto para saber si le han cambiado algo.
        CuentaOriginal = JsonConvert.DeserializeObject(Of PlanDeCuentas)(JsonConvert.SerializeObject(CuentaActual))

        ' CargaDatosCuenta is an Async Sub, so it returns at SetObjeto's first real wait, the
        ' withholding query. The fields are already filled when the calls below run, but the
        ' withholding grid and yaCargoLaCuenta may be set only afterwards.
        CargaDatosCuenta()
        CargarDatosNuevos()
        Transacciones()
        ModificaAuxiliares()

    End Sub

    ''' <summary>
    ''' A stored account, or a new one that arrives with a code, is shown through SetObjeto, and any
    ''' error appears in a message. A new account without a code opens with only part one editable
    ''' and focused. For any new account, the clear button is shown.
    ''' </summary>
    Private Async Sub CargaDatosCuenta()

        If Not IsNothing(CuentaActual) Then
            If CuentaActual.SecuencialCuenta > 0 Or Not String.IsNullOrWhiteSpace(CuentaActual.Codigo) Then
                txbNombre.Enfocar()

                Try
                    Await SetObjeto(CuentaActual)

                Catch ex As Exception
                    PeldenixMensaje.Mostrar(ex.Message, "ERROR")
                End Try
            Else
                If String.IsNullOrEmpty(CuentaActual.Codigo) Then
                    txbCodigo1.SoloLectura = False
                    txbCodigo2.SoloLectura = True
                    txbCodigo1.Enfocar()
                Else
                    txbNombre.Enfocar()
                End If
                btnLimpiar.Visibility = Visibility.Visible
            End If

        End If
    End Sub

    ''' <summary>
    ''' Statistics are fetched before the fields are filled. For a stored account, the code is split
    ''' so that part two holds the last character when Nivel is 2 or less, and the last two
    ''' characters otherwise. Only a stored account sets yaCargoLaCuenta at the end.
    ''' </summary>
    Private Async Function SetObjeto(cuenta As PlanDeCuentas) As Task(Of Boolean)

        CuentaActual = cuenta

        CargarEstadisticas()

        Dim cod1 As String
        cod1 = CuentaActual.Codigo
        If CuentaActual.SecuencialCuenta > 0 Then
            If Not CuentaActual.Nivel > 2 Then
                ' For example, code "11" with Nivel 2 shows "1" and "1", while code "110505" with
                ' Nivel 3 shows "1105" and "05".
                txbCodigo1.ValordelControl = cod1.Substring(0, cod1.Length - 1)
                txbCodigo2.ValordelControl = cod1.Substring(cod1.Length - 1, 1)
            Else
                txbCodigo1.ValordelControl = cod1.Substring(0, cod1.Length - 2)
                txbCodigo2.ValordelControl = cod1.Substring(cod1.Length - 2, 2)
            End If
        Else
            ' A new account that arrives with a code keeps it whole in part one and unlocks part
            ' two for the suffix. The clone in CuentaOriginal carries that code, so GetObjeto
            ' joins both parts.
            txbCodigo1.ValordelControl = cod1
            txbCodigo2.SoloLectura = False
        End If

        'nombre
        txbNombre.ValordelControl = CuentaActual.NombreCuenta

        'clasificacion
        txbClasificacion.ValordelControl = CuentaActual.Corriente

        'disponible
        txbDisponible.ValordelControl = CuentaActual.Disponible

        txbBancos.SelectedValue = CuentaActual.EsdeBancos

        'naturaleza
        txbNaturaleza.ValordelControl = CuentaActual.NaturalezaCuenta

        'tercero
        txbTerceros.ValordelControl = CuentaActual.TerCuenta

        'e_detalla
        txbDetalla.ValordelControl = CuentaActual.Detalla

        'centroDeCosto
        txbCentrodeCostos.ValordelControl = CuentaActual.ManejaCentroCostos

        'estado
        txbEstado.ValordelControl = CuentaActual.Estado

        chbMovContraNaturaleza.IsChecked = CuentaActual.PermiteMovtoCNat
        chbSaldoContraNaturaleza.IsChecked = CuentaActual.PermiteSaldoCNat
        chbAportes.IsChecked = CuentaActual.EsdeAportes
        chbAnticipos.IsChecked = CuentaActual.EsdeAnticipos
        chbControlPersonalizado.IsChecked = CuentaActual.UtilizaCP
        chbConsolidarSaldo.IsChecked = CuentaActual.CierraTer

        ' IIf evaluates both branches and returns Object. A value of zero or less shows an empty
        ' field, and GetObjeto turns an empty field back into 0.
        txbControl.ValordelControl = CType(IIf(CuentaActual.TipoCP > 0, CuentaActual.TipoCP, ""), String)
        txbTerceroCierre.ValordelControl = CType(IIf(CuentaActual.TerceroCierre > 0, CuentaActual.TerceroCierre, ""), String)

        ' The statistics panel is shown for every loaded account; btnLimpiar hides it again.
        pnlEstadisticaCuenta.Visibility = Visibility.Visible

        txbNumeroMov.ValordelControl = CuentaActual.CuentaEstadisticas.CantMovimientos
        txbSaldoActual.ValordelControl = CuentaActual.CuentaEstadisticas.SaldoFinal

        lbCreadaPor.Text = CuentaActual.UsuarioGenera
        lbFechaCreada.Text = CuentaActual.FechaGenera.ToString
        lbModificadaPor.Text = CuentaActual.UsuarioModifica
        lbFechaModificada.Text = CuentaActual.FechaModifica.ToString

        ' If the withholding query fails, CargarRetencionesCuenta shows an error and closes this
        ' window.
        Await CargarRetencionesCuenta

        If CuentaActual.SecuencialCuenta > 0 Then
            yaCargoLaCuenta = True
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Empties the shared ApiContabilidad.ListaCuentas cache and fetches the whole plan without
    ''' filters on a worker thread. Only an OK result replaces both ListadoCuentas and the cache; on
    ''' failure ListadoCuentas keeps its old contents. Always returns True.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        ApiContabilidad.ListaCuentas = New List(Of PlanDeCuentas)
        Dim listaCta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If listaCta.Item1.Resultado = ApiEstado.OK Then
            ListadoCuentas = listaCta.Item2
            ApiContabilidad.ListaCuentas = ListadoCuentas
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the account's withholding concepts by code. An OK result with no data gives an empty
    ''' list, so the grid and the add checks always have a list. A failed query shows an error and
    ''' closes the window.
    ''' </summary>
    Private Async Function CargarRetencionesCuenta() As Task(Of Boolean)
        Dim consultaRetenciones = Await Task.Run(Function() ApiContabilidad.GetCuentaRetencion(CuentaActual.Codigo, False, 0))
        If consultaRetenciones.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(consultaRetenciones.Item2) Then
                listaRetencionesCuenta = consultaRetenciones.Item2
            Else
                listaRetencionesCuenta = New List(Of CuentaRetencion)
            End If
            gridRetenciones.Datos = listaRetencionesCuenta
        Else
            PeldenixMensaje.Mostrar("Error al consultar los conceptos de retencion asociados a la cuenta", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the concept selector with the service's list. A failed query leaves the selector as it
    ''' was, without a message.
    ''' </summary>
    Private Async Function CargarConceptosRetenciones() As Task(Of Boolean)
        Dim consultaConceptosRetenciones = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, 0, 0, Nothing, Nothing, True))
        If consultaConceptosRetenciones.Item1.Resultado = ApiEstado.OK Then
            txbRetencion.ListaDatos = consultaConceptosRetenciones.Item2
        End If
        Return True
    End Function

    ''' <summary>
    ''' Without yaCargoLaCuenta, it returns True at once. Otherwise it shows the change dialog with
    ''' the baseline account and the pending new code and name; a non-Nothing result means the user
    ''' accepted. After acceptance it reloads the account by code, takes a fresh baseline copy and
    ''' reloads the withholding list. It returns True even when that reload fails, and False when
    ''' the user refuses, which makes callers restore the original value.
    ''' </summary>
    Private Async Function ConfirmarCambio(tipoCambio As TipoCambioCuenta) As Task(Of Boolean)
        If yaCargoLaCuenta Then
            Dim frmCambio As New frmCuentaContableCambio
            frmCambio.CuentaActual = CuentaOriginal
            frmCambio.TipoCambio = tipoCambio
            frmCambio.CuentaNuevaCodigo = CodigoCuentaNuevaCambio
            frmCambio.CuentaNuevaNombre = NombreCuentaNuevaCambio


            Dim aceptoCambio = PeldenixVentana.Mostrar(frmCambio, "Confirmar cambio", Me, 0, 0, False, False, 0, SizeToContent.Manual)

            If Not IsNothing(aceptoCambio) Then

                ApiContabilidad.ListaCuentas = New List(Of PlanDeCuentas)
                ' The reload by code makes the form work on the stored result of the accepted
                ' change, and the new copy makes later comparisons start from that state.
                Dim consulta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(CuentaActual.Codigo, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

                If consulta.Item1.Resultado = ApiEstado.OK Then
                    CuentaActual = consulta.Item2(0)
                    CuentaOriginal = JsonConvert.DeserializeObject(Of PlanDeCuentas)(JsonConvert.SerializeObject(CuentaActual))
                    Await CargarRetencionesCuenta()
                End If

                Return True
            Else
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the account from the form, then checks in order: the code is required, the parent
    ''' level must exist, a third-party type "R" needs at least one withholding concept, and part
    ''' one must pass the length rule. Only then does it save on a worker thread under a loading
    ''' overlay. Errors thrown anywhere, including GetObjeto's number conversions, are shown as
    ''' "Interno Local".
    ''' </summary>
    Private Async Sub Guardar()
        Try
            CuentaActual = GetObjeto()
            If Not IsNothing(CuentaActual.Codigo) Then


                If TieneNivelSuperior(CuentaActual) Then
                    CuentaActual.RetencionesCuenta = listaRetencionesCuenta

                    ' RetencionesCuenta was assigned just above, so the count reflects the grid's
                    ' current list.
                    If (CuentaActual.TerCuenta = "R" And CuentaActual.RetencionesCuenta.Count < 1) Then
                        PeldenixMensaje.Mostrar("la Cuenta es de Retencion y No tiene asignada Ninguna", "Error Retenciones", MessageBoxButton.OK, MessageBoxImage.Error)
                    ElseIf txbCodigo1.TieneErrorControl = True Then
                        PeldenixMensaje.Mostrar("Código de Cuenta Inválido. Debe tener un Tamaño de dígitos Válido.", "Error Cuenta", MessageBoxButton.OK, MessageBoxImage.Information)
                        txbCodigo1.Enfocar()
                    Else

                        PeldenixCargando.SetCargando(Me, "Guardando...")
                        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiContabilidad.GuardarCuentaContable(CuentaActual))
                        PeldenixCargando.RemoveCargando(Me)

                        If respuesta.Resultado = ApiEstado.OK Then
                            ' After a successful save, the shared account cache is emptied, as
                            ' CargarCuentas and ConfirmarCambio also do, and listeners of
                            ' ActualizarCuentas are notified. The window then closes and returns
                            ' the saved account.
                            ApiContabilidad.ListaCuentas = New List(Of PlanDeCuentas)
                            Observable.Notify(TiposEventosObservables.ActualizarCuentas)
                            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                            PeldenixVentana.Cerrar(CuentaActual, Me)
                        Else
                            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If

                    End If
                Else
                    PeldenixMensaje.Mostrar("La Cuenta no tiene nivel Superior", "Error", MessageBoxButton.OK, MessageBoxImage.Error)

                End If

            Else
                PeldenixMensaje.Mostrar("El Código de la Cuenta es Obligatorio", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Interno Local: " & ex.Message, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#Region "Cargar Lista Terceros"
    ''' <summary>
    ''' Fills the closing-third-party selector. A failed query shows the service's detail, and the
    ''' method still returns True so loading goes on.
    ''' </summary>
    Public Async Function CargarListaTerceros() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbTerceroCierre.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The control-type list is assigned only when the service returned at least one item; a failed
    ''' query shows the service's detail.
    ''' </summary>
    Public Async Function CargarTipoControlPersonalizado() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetControlPersonalizadoTipo(0, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                txbControl.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Tipos de Controles Personalizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "Condiciones por ListBoxEdit"

    ''' <summary>
    ''' Checks a third-party type change only when the new value differs from the baseline and
    ''' yaCargoLaCuenta is set. Any change is refused while the baseline detalla is not "N". Allowed
    ''' changes are N↔S, S→R, R→S, R→N, S→I, S→C, and I→N or I→S when the account has no movements
    ''' and no positive balance. N→R, N→I, N→C, R→I, R→C, I→R and I→C are refused with a message. A
    ''' change from "C" matches no branch and asks nothing.
    ''' </summary>
    Private Async Sub TxbTerceros_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim TercoNew As PeldenixTexto = sender
        Dim TercoOriginal As String = CuentaOriginal.TerCuenta
        Dim TercoActual As String = Convert.ToString(TercoNew.ValordelControl)
        Dim nuevoTipoCambio As TipoCambioCuenta = TipoCambioCuenta.Ninguno
        Dim mensaje As String = ""

        If TercoActual <> CuentaOriginal.TerCuenta And yaCargoLaCuenta Then

            If TercoActual <> TercoOriginal Then
                If CuentaOriginal.Detalla <> "N" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "No se puede modificar la propiedad de Terceros. Mientras la cuenta detalle por cobrar o pagar."
                ElseIf TercoOriginal = "N" AndAlso TercoActual = "S" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejoDeTerceros
                ElseIf TercoOriginal = "S" AndAlso TercoActual = "N" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaTerceros
                ElseIf TercoOriginal = "N" AndAlso TercoActual = "R" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido 'No se puede Pasar a Retencion si no marca antes primero la cuenta manejar terceros
                    mensaje = "No se puede modificar la propiedad de terceros. Para que la cuenta pase a ser de retenciones, Primero debe marcar que si maneja terceros."
                ElseIf TercoOriginal = "S" AndAlso TercoActual = "R" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeMarcaSoloLaRetencion
                ElseIf TercoOriginal = "R" AndAlso TercoActual = "S" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaRetencion
                ElseIf TercoOriginal = "R" AndAlso TercoActual = "N" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaRetencion
                ElseIf TercoOriginal = "R" AndAlso TercoActual = "I" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "Para desmarcar una cuenta de Retencion y pasarla a Iva primero debe quitar el control de retencion y despues marcarla como de Iva."
                ElseIf TercoOriginal = "R" AndAlso TercoActual = "C" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "Para desmarcar una cuenta de Retencion y pasarla a Consumo primero debe quitar el control de Retencion y despues marcarla como de Impuesto de Consumo."

                ElseIf TercoOriginal = "S" AndAlso TercoActual = "I" Then 'pasa de si a iva
                    nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejoDeIVA
                ElseIf TercoOriginal = "S" AndAlso TercoActual = "C" Then
                    nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejoDeIVA
                ElseIf (TercoOriginal = "N" AndAlso TercoActual = "I") OrElse (TercoOriginal = "N" AndAlso TercoActual = "C") Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "No se puede modificar la propiedad de terceros. Para que la cuenta pase a ser de Iva o Impuesto al Consumo, Primero debe marcar que Si maneja terceros."
                ElseIf (TercoOriginal = "I" AndAlso TercoActual = "N") OrElse (TercoOriginal = "I" AndAlso TercoActual = "S") Then 'Pasa de Iva a No o a Si
                    If CuentaOriginal.TieneMovimientos Or CuentaOriginal.SaldoCuenta > 0 Then
                        nuevoTipoCambio = TipoCambioCuenta.Invalido
                        mensaje = "No se puede modificar la propiedad de terceros. Para que la cuenta pase a ser de retenciones, Primero debe marcar que si maneja terceros."
                    Else
                        nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaManejoDeIVA
                    End If
                ElseIf TercoOriginal = "I" AndAlso TercoActual = "R" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "Para desmarcar una cuenta de Iva y pasarla a Retencion primero debe quitar el control de Iva y despues marcarla como de Retencion."
                ElseIf TercoOriginal = "I" AndAlso TercoActual = "C" Then
                    nuevoTipoCambio = TipoCambioCuenta.Invalido
                    mensaje = "Para desmarcar una cuenta de Iva y pasarla a Consumo primero debe quitar el control de Iva y despues marcarla como de Impuesto de Consumo."
                End If

            End If
        Else
            ' and no tiene el codigo cuenta guadada
            If Not IsNothing(txbDetalla.ValordelControl) Then
                ' Applies only while the baseline has no code, which is the state of a new
                ' account. A detalla other than "N" together with a third-party type other than
                ' "S" is refused.
                If String.IsNullOrWhiteSpace(CuentaOriginal.Codigo) Then
                    Dim nuevoDetallaCopm As String = txbDetalla.ValordelControl.ToString
                    If nuevoDetallaCopm <> "N" AndAlso TercoActual <> "S" Then
                        nuevoTipoCambio = TipoCambioCuenta.Invalido
                        mensaje = "No se puede modificar la propiedad de Terceros. Mientras la cuenta detalle por cobrar o pagar."
                        ' The value restored below becomes "S"; for example, choosing "N" while
                        ' detalla is "C" snaps the combo back to "S".
                        TercoOriginal = "S"
                    End If
                End If
            End If
        End If

        ' An allowed change asks for confirmation and restores the original value if refused. A
        ' refused change shows its message and restores the original value straight away.
        If nuevoTipoCambio <> TipoCambioCuenta.Ninguno Then
            If nuevoTipoCambio <> TipoCambioCuenta.Invalido Then
                Dim aceptoCambio = Await ConfirmarCambio(nuevoTipoCambio)

                If Not aceptoCambio Then
                    TercoNew.ValordelControl = TercoOriginal
                    TercoNew.Enfocar()
                End If
            Else
                PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                TercoNew.ValordelControl = TercoOriginal
                TercoNew.Enfocar()
            End If
        End If

        ' The value is read again after any restore. If the field is empty, ToString throws, the
        ' exception is ignored, and the withholding panel keeps its current state.
        Dim txbTerCierreActual As String = Nothing
        Try
            txbTerCierreActual = txbTerceros.ValordelControl.ToString
        Catch ex As Exception

        End Try

        If Not IsNothing(txbTerCierreActual) Then
            ' Only type "R" enables the withholding panel and its concept selector.
            If txbTerCierreActual = "R" Then
                pnlRetencion.IsEnabled = True
                txbRetencion.IsEnabled = True
                lbPanelRetencion.Text = "Retencion en la Fuente"
                lbPanelRetencion.Foreground = System.Windows.Media.Brushes.Black
            Else
                pnlRetencion.IsEnabled = False
                txbRetencion.IsEnabled = False
                lbPanelRetencion.Text = "Retencion en la Fuente (La cuenta no es de Retencion)"
                lbPanelRetencion.Foreground = System.Windows.Media.Brushes.Gray
            End If

        End If

    End Sub

    ''' <summary>
    ''' False→True asks SeCambiaNaturalezaC and True→False asks SeCambiaNaturalezaD. A refused confirmation
    ''' restores the original nature.
    ''' </summary>
    Private Async Sub TxbNaturaleza_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim NatControl As PeldenixTexto = sender
        Dim NatOriginal As Boolean = CuentaOriginal.NaturalezaCuenta
        Dim NatActual As Boolean = Convert.ToBoolean(NatControl.ValordelControl)
        Dim nuevoTipoCambio As TipoCambioCuenta = TipoCambioCuenta.Ninguno
        Dim mensaje As String = ""

        ' Until a stored account is loaded, or when the value goes back to the baseline, no
        ' confirmation is asked.
        If NatActual <> CuentaOriginal.NaturalezaCuenta And yaCargoLaCuenta Then
            nuevoTipoCambio = TipoCambioCuenta.Ninguno
            mensaje = ""

            If NatActual <> NatOriginal Then
                If NatOriginal = False AndAlso NatActual = True Then
                    nuevoTipoCambio = TipoCambioCuenta.SeCambiaNaturalezaC
                ElseIf NatOriginal = True AndAlso NatActual = False Then
                    nuevoTipoCambio = TipoCambioCuenta.SeCambiaNaturalezaD
                End If
            End If

            If nuevoTipoCambio <> TipoCambioCuenta.Ninguno Then
                If nuevoTipoCambio <> TipoCambioCuenta.Invalido Then
                    Dim aceptoCambio = Await ConfirmarCambio(nuevoTipoCambio)

                    If Not aceptoCambio Then
                        NatControl.ValordelControl = NatOriginal
                        NatControl.Enfocar()
                    End If
                Else
                    PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    NatControl.ValordelControl = NatOriginal
                    NatControl.Enfocar()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks a detalla change only when the new value differs from the baseline and
    ''' yaCargoLaCuenta is set, and only when the baseline third-party type is "S". The changes N→C,
    ''' N→P, C↔P, C→N and P→N each map to their own change type. Unlike the other handlers, any
    ''' non-empty message refuses the change, whichever branch set it.
    ''' </summary>
    Private Async Sub TxbDetalla_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim DetallaControl As PeldenixTexto = sender
        Dim DetallaOriginal As String = CuentaOriginal.Detalla
        Dim DetallaActual As String = Convert.ToString(DetallaControl.ValordelControl)
        Dim nuevoTipoCambio As TipoCambioCuenta = TipoCambioCuenta.Ninguno
        Dim mensaje As String = ""

        If DetallaActual <> CuentaOriginal.Detalla And yaCargoLaCuenta Then

            If DetallaActual <> DetallaOriginal Then
                If CuentaOriginal.TerCuenta <> "S" Then
                    mensaje = "No se puede modificar la propiedad detalla. Mientras la propiedad de terceros sea diferente de SI."
                Else
                    If DetallaOriginal = "N" AndAlso DetallaActual = "C" Then
                        nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejodeDetallesCxC
                    ElseIf DetallaOriginal = "N" AndAlso DetallaActual = "P" Then
                        nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejodeDetallesCxP
                    ElseIf DetallaOriginal = "C" AndAlso DetallaActual = "P" Then
                        nuevoTipoCambio = TipoCambioCuenta.SePasaDetallesCxCACxP
                    ElseIf DetallaOriginal = "P" AndAlso DetallaActual = "C" Then
                        nuevoTipoCambio = TipoCambioCuenta.SePasaDetallesCxPACxC
                    ElseIf DetallaOriginal = "C" AndAlso DetallaActual = "N" Then
                        nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaDetallesCxC
                    ElseIf DetallaOriginal = "P" AndAlso DetallaActual = "N" Then
                        nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaDetallesCxP
                    End If

                    ' Turning C or P handling on requires ActivarCxPyCxC, and turning it off
                    ' requires QuitarCxPyCxC. Switching between C and P needs neither flag.
                    If nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejodeDetallesCxP Or nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejodeDetallesCxC Then
                        If ActivarCxPyCxC = False Then
                            mensaje = "Su usuario no tiene habilitada la transaccion para Activar Manejo de CxP y CxC  (2017) "
                        End If
                    End If
                    If nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaDetallesCxP Or nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaDetallesCxC Then
                        If QuitarCxPyCxC = False Then
                            mensaje = "Su usuario no tiene habilitada la transaccion para Quitar Manejo de CxP y CxC (2018) "
                        End If
                    End If
                End If
            End If
        Else
            'and no tiene el codigo cuenta guadada
            If Not IsNothing(txbTerceros.ValordelControl) Then
                ' For a new account, which has no baseline code, a detalla other than "N" needs
                ' third-party type "S". Otherwise the combo is restored to "N".
                If String.IsNullOrWhiteSpace(CuentaOriginal.Codigo) Then
                    Dim nuevoTerRetencion As String = txbTerceros.ValordelControl.ToString
                    If nuevoTerRetencion <> "S" AndAlso DetallaActual <> "N" Then
                        mensaje = "No se puede modificar la propiedad detalla. Mientras la propiedad de terceros sea diferente de SI."
                        DetallaOriginal = "N"
                    End If
                End If
            End If
        End If

        ' An empty message with a real change asks for confirmation and restores the original
        ' value if refused. A message shows the error and restores it straight away.
        If String.IsNullOrWhiteSpace(mensaje) Then
            If nuevoTipoCambio <> TipoCambioCuenta.Ninguno Then
                Dim aceptoCambio = Await ConfirmarCambio(nuevoTipoCambio)

                If Not aceptoCambio Then
                    DetallaControl.ValordelControl = DetallaOriginal
                    DetallaControl.Enfocar()
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            DetallaControl.ValordelControl = DetallaOriginal
            DetallaControl.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Turning cost centres on asks SeMarcaParaManejoDeCentroCostos and turning them off asks SeDesmarcaCentrodeCosto. A refused
    ''' confirmation restores the original value.
    ''' </summary>
    Private Async Sub TxbCentrodeCostos_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim CentroCosComp As PeldenixTexto = sender
        Dim CentroCosOri As Boolean = CuentaOriginal.ManejaCentroCostos
        Dim CentroCosAct As Boolean = Convert.ToBoolean(CentroCosComp.ValordelControl)
        Dim nuevoTipoCambio As TipoCambioCuenta = TipoCambioCuenta.Ninguno
        Dim mensaje As String = ""

        ' Until a stored account is loaded, or when the value goes back to the baseline, no
        ' confirmation is asked.
        If CentroCosAct <> CuentaOriginal.ManejaCentroCostos And yaCargoLaCuenta Then
            nuevoTipoCambio = TipoCambioCuenta.Ninguno
            mensaje = ""

            If CentroCosAct <> CentroCosOri Then
                If CentroCosOri = False AndAlso CentroCosAct = True Then
                    nuevoTipoCambio = TipoCambioCuenta.SeMarcaParaManejoDeCentroCostos
                ElseIf CentroCosOri = True AndAlso CentroCosAct = False Then
                    nuevoTipoCambio = TipoCambioCuenta.SeDesmarcaCentrodeCosto
                End If
            End If

            If nuevoTipoCambio <> TipoCambioCuenta.Ninguno Then
                If nuevoTipoCambio <> TipoCambioCuenta.Invalido Then
                    Dim aceptoCambio = Await ConfirmarCambio(nuevoTipoCambio)

                    If Not aceptoCambio Then
                        CentroCosComp.ValordelControl = CentroCosOri
                        CentroCosComp.Enfocar()
                    End If
                Else
                    PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    CentroCosComp.ValordelControl = CentroCosOri
                    CentroCosComp.Enfocar()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Create Parent"

    ''' <summary>
    ''' Saves every collected plan-service account as a level of this plan, so the typed code gets
    ''' its missing parents. When GuardaNivel is set, the last collected entry, which is the typed
    ''' code itself, is dropped first. For example, if "1", "11" and "1105" were collected before
    ''' "110505", only those three are saved.
    ''' </summary>
    Private Async Sub GuardaNiveles()

        If CtasExistentes.Count > 0 Then
            If GuardaNivel = True Then
                CtasExistentes.RemoveAt(CtasExistentes.Count - 1)
            End If

            For Each cuentaExistente In CtasExistentes

                ' Each entry is copied into CuentaActual with fixed defaults (state "V", third
                ' parties "N", nature True, detalla "N") and sent on a worker thread. The
                ' responses are not checked.
                CuentaActual.Codigo = cuentaExistente.CodCuenta
                CuentaActual.NombreCuenta = cuentaExistente.NomCuenta.ToUpper
                CuentaActual.Estado = "V"
                CuentaActual.TerCuenta = "N"
                CuentaActual.NaturalezaCuenta = True
                CuentaActual.Detalla = "N"

                Dim respuestaGuardado As ApiResponse = Await Task.Run(Function() ApiContabilidad.GuardarCuentaContable(CuentaActual))

            Next

            ' Reloads the plan so the parent check in Guardar sees the levels just created.
            Await CargarCuentas()
        End If

    End Sub

#End Region

#Region "VALIDACIONES CAMBIAR NOMBRE"
    ''' <summary>
    ''' Runs when the name field loses focus. Refusing the SeAgreganAuxiliares confirmation locks the
    ''' general panel and saving and sends focus to the suffix. Accepting re-enables both and asks
    ''' open plan views to refresh.
    ''' </summary>
    Private Async Sub ValidaCodigoAgregaAuxiliares()
        If Not IsNothing(txbNombre.ValordelControl) Then
            Dim unCodigo As String
            ' Builds the code the same way the withholding add handler does: both parts when both
            ' have values, otherwise part one alone.
            If Not IsNothing(txbCodigo1.ValordelControl) And Not IsNothing(txbCodigo2.ValordelControl) Then
                unCodigo = txbCodigo1.ValordelControl.ToString & txbCodigo2.ValordelControl.ToString
            Else
                ' CStr gives Nothing for an empty code field, which the blank check below skips.
                unCodigo = CStr(txbCodigo1.ValordelControl)
            End If

            If Not String.IsNullOrWhiteSpace(unCodigo) Then

                Dim EstadoCambio As TipoCambioCuenta = TipoCambioCuenta.Ninguno
                ' ValidaCtaActualAnterior accepts only a new code under a parent with movements or
                ' a balance. It fills CuentaOriginal and the pending code and name, and it sets
                ' yaCargoLaCuenta, so the dialog below is really shown.
                If ValidaCtaActualAnterior(unCodigo) Then
                    EstadoCambio = TipoCambioCuenta.SeAgreganAuxiliares

                    If EstadoCambio <> TipoCambioCuenta.Ninguno Then
                        If EstadoCambio <> TipoCambioCuenta.Invalido Then
                            Dim yaPudo = Await ConfirmarCambio(EstadoCambio)
                            If Not yaPudo Then
                                txbCodigo2.Enfocar()
                                pnlGeneral.IsEnabled = False
                                btnGuardar.IsEnabled = False
                            Else 'el codigo anterior se edito ok, eso deja al campo nombre Habilitado
                                pnlGeneral.IsEnabled = True
                                btnGuardar.IsEnabled = True
                                Observable.Notify(TiposEventosObservables.ActualizarCuentas)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
#End Region
End Class
