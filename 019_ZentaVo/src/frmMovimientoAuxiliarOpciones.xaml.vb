' Lets the user pick which report to open for an accounting account, or skips the choice and opens
' the account ledger directly. AbrirAuxiliaresCuenta is the entry point: it fetches the account
' through ApiContabilidad on a background task, copies its arguments into an
' OpcionesConsultaAuxiliares and counts how many report kinds the account supports. With a single
' option, or when only the ledger is asked for, it calls AbrirAuxiliar at once; otherwise it shows
' this control. The control's Loaded handler reveals the matching buttons, and each click hands
' the same options object to AbrirAuxiliar, which maps a type string to the window it builds and
' shows.
Imports System.Windows
Imports ElreNor
Imports AlbeNor

Public Class frmMovimientoAuxiliarOpciones
    ''' <summary>
    ''' Must be assigned before the control loads, because UserControl_Loaded reads CuentaActual
    ''' from it, and the default instance leaves CuentaActual as Nothing.
    ''' </summary>
    Property OpcionesConsulta As New OpcionesConsultaAuxiliares
    Property AbrirSoloAuxiliar As Boolean = False

    ''' <summary>
    ''' The buttons start collapsed, and the three tests below mirror the ones AbrirAuxiliaresCuenta
    ''' uses to count options, so the buttons shown agree with that count.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        btnTercero.Visibility = Visibility.Collapsed
        btnCartera.Visibility = Visibility.Collapsed
        btnProveedores.Visibility = Visibility.Collapsed
        btnInventario.Visibility = Visibility.Collapsed
        ' A third-party value counts only when it is neither "N" nor blank. For example, "S" shows
        ' the button, while "N", "" or Nothing leave it hidden.
        If OpcionesConsulta.CuentaActual.TerCuenta <> "N" And Not String.IsNullOrWhiteSpace(OpcionesConsulta.CuentaActual.TerCuenta) Then btnTercero.Visibility = Visibility.Visible
        If OpcionesConsulta.CuentaActual.Detalla = "C" Then btnCartera.Visibility = Visibility.Visible
        If OpcionesConsulta.CuentaActual.Detalla = "P" Then btnProveedores.Visibility = Visibility.Visible
    End Sub

    Private Sub BtnAuxiliar_Click(sender As Object, e As RoutedEventArgs)
        AbrirAuxiliar("AUXILIAR", OpcionesConsulta, Me)
    End Sub

    Private Sub BtnTercero_Click(sender As Object, e As RoutedEventArgs)
        AbrirAuxiliar("TERCERO", OpcionesConsulta, Me)
    End Sub

    Private Sub BtnCartera_Click(sender As Object, e As RoutedEventArgs)
        AbrirAuxiliar("CARTERA", OpcionesConsulta, Me)

    End Sub

    Private Sub BtnProveedores_Click(sender As Object, e As RoutedEventArgs)
        AbrirAuxiliar("PROVEEDOR", OpcionesConsulta, Me)
    End Sub

    Private Sub BtnInventario_Click(sender As Object, e As RoutedEventArgs)
        AbrirAuxiliar("INVENTARIO", OpcionesConsulta, Me)
    End Sub

    ''' <summary>
    ''' parent is the owner handed to PeldenixVentana.Mostrar. The buttons pass this control as the
    ''' owner.
    ''' </summary>
    Private Shared Sub AbrirAuxiliar(tipo As String, OpcionesConsulta As OpcionesConsultaAuxiliares, parent As Object)
        ' There is no Case Else, so an unrecognised type string opens nothing. SOLOMOVS and
        ' AUXILIAR build the same form and differ only in the window title.
        Select Case tipo
            Case "SOLOMOVS"
                Dim frm As New frmMovimientoAuxiliarConsulta
                frm.OpcionesConsulta = OpcionesConsulta
                PeldenixVentana.Mostrar(frm, "Movimientos de la Cuenta", parent)
            Case "AUXILIAR"
                Dim frm As New frmMovimientoAuxiliarConsulta
                frm.OpcionesConsulta = OpcionesConsulta
                PeldenixVentana.Mostrar(frm, "Auxiliar de la Cuenta", parent)
            Case "TERCERO"
                Dim msg = ""
                ' A year before 1991 is treated as a date that was never supplied, and an unset
                ' Date has year 1. Both checks append to msg, so a missing start date and a
                ' missing end date are reported together, one per line.
                If OpcionesConsulta.FechaDesde.Year < 1991 Then msg &= " - No se envio la Fecha Desde" & vbCrLf
                If OpcionesConsulta.FechaHasta.Year < 1991 Then msg &= " - No se envio la Fecha Hasta" & vbCrLf

                If String.IsNullOrWhiteSpace(msg) Then
                    Dim frmT As New frmTerceroConsultaSaldosCuenta
                    frmT.OpcionesConsulta = OpcionesConsulta
                    PeldenixVentana.Mostrar(frmT, "Saldos por Tercero", parent, 550, 1120)
                Else
                    PeldenixMensaje.Mostrar(msg, "ERROR DESARROLLO", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Case "CARTERA"
                Dim frmC As New frmCuentaCPEstadoCartera
                frmC.OpcionesConsulta = OpcionesConsulta
                ' The same statement form serves receivables ("cobrar") and payables ("pagar").
                ' Only TipoCP and the window title differ between this case and PROVEEDOR.
                frmC.TipoCP = "cobrar"
                frmC.TipoForm = "general"
                PeldenixVentana.Mostrar(frmC, "Saldos Cartera Detallado por Documento", parent, 550, 1120)
            Case "PROVEEDOR"
                Dim frmC As New frmCuentaCPEstadoCartera
                frmC.OpcionesConsulta = OpcionesConsulta
                frmC.TipoCP = "pagar"
                frmC.TipoForm = "general"
                PeldenixVentana.Mostrar(frmC, "Saldos Proveedores Detallado por Documento", parent, 550, 1120)
            Case "INVENTARIO"
        End Select
    End Sub

    ''' <summary>
    ''' Being Async Sub, this cannot be awaited by callers and returns to them at the first Await.
    ''' The loading indicator is removed before the result is examined, so it is cleared on the
    ''' success path and on both error paths alike.
    ''' </summary>
    Public Shared Async Sub AbrirAuxiliaresCuenta(parent As Object, cuenta As Long, fechaDesde As Date, fechaHasta As Date, Optional oficina As Integer = 0, Optional tercero As Long = 0, Optional terceroEstab As Integer? = Nothing, Optional centroCosto As Integer = 0,
                                                 Optional grupoCC As Integer = 0, Optional controlPersonalizado As Integer = 0, Optional documento As String = Nothing, Optional docCuota As Integer = 0, Optional abrirSoloAuxiliar As Boolean = False,
                                                 Optional conceptoRetencion As Integer = 0, Optional calcularSaldos As Boolean = True)
        PeldenixCargando.SetCargando(parent, "Cargando parametros...")
        ' Task.Run keeps the UI thread responsive while the lookup runs. The result is a tuple:
        ' Item1 carries the status and error text, and Item2 carries the matching accounts.
        Dim cuentasRqu = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(CStr(cuenta)))

        '===ARMA CUENTA PARA PODER AVANZAR CON LAS SIGUIENTES
        PeldenixCargando.RemoveCargando(parent)
        If cuentasRqu.Item1.Resultado = ApiEstado.OK Then
            ' A cuenta of 0 goes ahead even with no rows and uses an empty PlanDeCuentas, meaning
            ' no specific account. A positive code with no rows falls through to the "not found"
            ' message.
            If cuentasRqu.Item2.Count > 0 Or cuenta = 0 Then
                Dim cta As New PlanDeCuentas
                If cuenta > 0 Then cta = cuentasRqu.Item2(0)

                Dim Opcion As New OpcionesConsultaAuxiliares
                Opcion.CuentaActual = cta
                Opcion.FechaDesde = fechaDesde
                Opcion.FechaHasta = fechaHasta
                Opcion.Oficina = oficina
                Opcion.Tercero = tercero
                Opcion.TerceroEstab = terceroEstab
                Opcion.CentroCosto = centroCosto
                Opcion.GrupoCC = grupoCC
                Opcion.ControlPersonalizado = controlPersonalizado
                Opcion.Documento = documento
                Opcion.DocCuota = docCuota
                Opcion.ConceptoRetencion = conceptoRetencion
                Opcion.CalcularSaldos = calcularSaldos

                ' The ledger is always one option. For example, TerCuenta "S" with Detalla "C"
                ' gives 3, so the chooser opens. TerCuenta "N" with any other Detalla stays at 1,
                ' so the ledger opens directly. The C and P tests are exclusive, so the count
                ' never exceeds 3.
                Dim cantOpciones As Integer = 1
                If cta.TerCuenta <> "N" And Not String.IsNullOrWhiteSpace(cta.TerCuenta) Then cantOpciones += 1
                If cta.Detalla = "C" Then cantOpciones += 1
                If cta.Detalla = "P" Then cantOpciones += 1

                If cantOpciones = 1 Or abrirSoloAuxiliar Then
                    ' When calcularSaldos is False, the movements-only variant is opened under a
                    ' different title.
                    If calcularSaldos Then AbrirAuxiliar("AUXILIAR", Opcion, parent) Else AbrirAuxiliar("SOLOMOVS", Opcion, parent)
                Else
                    Dim frm As New frmMovimientoAuxiliarOpciones
                    frm.OpcionesConsulta = Opcion
                    frm.AbrirSoloAuxiliar = abrirSoloAuxiliar
                    PeldenixVentana.Mostrar(frm, "Opciones de Consulta", parent)
                End If
            Else
                PeldenixMensaje.Mostrar("No se encontro la cuenta '" & cuenta & "'", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(cuentasRqu.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class

Public Class OpcionesConsultaAuxiliares
    Public Property CuentaActual As PlanDeCuentas
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property Oficina As Integer = 0
    Public Property Tercero As Long = 0
    Public Property TerceroEstab As Integer? = Nothing
    Public Property CentroCosto As Integer = 0
    Public Property GrupoCC As Integer = 0
    Public Property ControlPersonalizado As Integer = 0
    Public Property Documento As String = Nothing
    Public Property DocCuota As Integer = 0
    Public Property ConceptoRetencion As Integer = 0
    Public Property CalcularSaldos As Boolean = True

    ''' <summary>
    ''' Builds a readable summary of the active filters by appending only the parts that are set:
    ''' non-zero numbers, non-blank strings and dates after 1991. Every fragment begins with a
    ''' space, so the result has a leading space. For example, Codigo "1105" with Oficina 3 and
    ''' unset dates gives " cuenta '1105' oficina '3'".
    ''' </summary>
    ReadOnly Property NombreDescriptivo As String
        Get
            Dim descripcion As String = ""
            ' CuentaActual must not be Nothing here, since its Codigo is read directly. A blank
            ' code is reported as all accounts, which matches the empty PlanDeCuentas used when
            ' cuenta is 0.
            If Not String.IsNullOrWhiteSpace(CuentaActual.Codigo) Then descripcion &= " cuenta '" & CuentaActual.Codigo & "'" Else descripcion &= " todas las cuentas "
            If FechaDesde.Year > 1991 Then descripcion &= " desde '" & FechaDesde.ToString("dd/MM/yyyy") & "'"
            If FechaHasta.Year > 1991 Then descripcion &= " hasta '" & FechaHasta.ToString("dd/MM/yyyy") & "'"
            If Oficina > 0 Then descripcion &= " oficina '" & Oficina & "'"
            If Tercero > 0 Then descripcion &= " tercero '" & Tercero & "'"
            If CentroCosto > 0 Then descripcion &= " C.C. '" & CentroCosto & "'"
            If Not String.IsNullOrWhiteSpace(Documento) Then descripcion &= " Doc. '" & Documento & "'"
            If DocCuota > 0 Then descripcion &= " cuota '" & DocCuota & "'"
            If ConceptoRetencion > 0 Then descripcion &= " Concepto Ret. '" & ConceptoRetencion & "'"

            Return descripcion
        End Get
    End Property
End Class
