' Sets up the bank reconciliation form, saves the reconciliation being edited and reacts when the
' account code field is left. On the first load it fetches the chart of accounts, resets the form,
' builds the grids and restores a list kept as local JSON. The CargoForm flag stops that setup
' from running again. Saving serializes ConciliacionActual and its audit list and sends both
' through ApiConciliacion.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.DXBinding
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixApiConciliacionBancaria
Imports ElreNor
Imports AlbeNor
Imports AlbeNor.Iconos

Partial Public Class frmCrearConciliacionBancaria
    Inherits UserControl

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control is re-added, and CargoForm is only set at the
        ' end, so the setup runs once.
        If CargoForm = True Then Exit Sub
        cbxCodigoMes.ItemsSource = Parametros.ListaMeses
        CargarImagenesFormulario()
        'Cargando Formulario
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Cuentas...")
        Await CargarCuentas()
        PeldenixCargando.RemoveCargando(Me)

        Limpiar()
        AgregarTotalGrid()
        CrearGrillaConciliaciones()
        CargarListaDesdeJSON()
        pnlGuardando.Visibility = Visibility.Collapsed

        'Cargando Formulario
        CargoForm = True

    End Sub

    Public Async Function CargarCuentas() As Task(Of Boolean)

        ' Task.Run keeps the UI thread free while the chart of accounts is fetched.
        Dim Respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, True, Nothing, Nothing, Nothing))

        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbCodigoCuenta.ListaDatos = Respuesta.Item2

        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        ' Returns True whatever the API result, so an error is reported only through the message
        ' box.
        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarListaNoConciliadas()

        GetConciliacion()
        ' GetConciliacion must run first because it fills ConciliacionActual. Only the first empty
        ' field is flagged: the account, then the detail.
        If String.IsNullOrWhiteSpace(ConciliacionActual.Cuenta) Then
            txbCodigoCuenta.TieneErrorControl = True
            Exit Sub
        ElseIf String.IsNullOrWhiteSpace(ConciliacionActual.Detalle) Then
            txbDetalle.TieneErrorControl = True
            Exit Sub
        End If

        ' Serialized before DatosConciliacion is assigned, so JsonConcilia does not contain the
        ' saved data block itself.
        Dim conciliaActual = JsonConvert.SerializeObject(ConciliacionActual)

        Dim DataSave As New ConciliacionDatos
        DataSave.JsonConcilia = conciliaActual
        ' The audit list read when the reconciliation was reopened is sent back with it ("[]" for
        ' a new one), so a reload by search finds the trail instead of no JSON.
        DataSave.JsonAuditoria = JsonConvert.SerializeObject(AuditoriaConciliacion)
        ConciliacionActual.DatosConciliacion = DataSave

        PeldenixCargando.SetCargando(Me, "Guardando Conciliacion Bancaria...")

        Dim dataResult = Await Task.Run(Function() ApiConciliacion.GuardarConciliacion(ConciliacionActual))


        PeldenixCargando.RemoveCargando(Me)
        If dataResult.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)

            Limpiar()
            ' The local JSON is deleted only after a successful save, so a failed save keeps it.
            EliminarArchivoJson()

        Else
            PeldenixMensaje.Mostrar(dataResult.DetalleTexto, "No se Pudo Guardar la conciliación", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Sub


    Private Async Sub txbCodigoCuenta_SaleControl(sender As Object, e As EventArgs)

        Try

            limpiarListas()


            ' When this returns False, auxiliary movements are loaded instead.
            Dim ejecutar = Await BuscarConciliacionesExistentes()

            If Not ejecutar Then

                CargarMovimientosAuxiliar()
            End If

        Catch ex As Exception
            ' As an Async Sub this handler cannot pass exceptions on, so they are shown here.
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando conciliaciones", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try


    End Sub

End Class
