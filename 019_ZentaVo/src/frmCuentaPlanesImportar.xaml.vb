' Lets the user pick an existing accounting plan from a grid and import a list of accounts into
' it. On the first Loaded event it builds the plans grid, fetches plans with their account counts
' in the background and enables the import button from PermiteImportar. The import button opens a
' wizard window, and this control handles that wizard's ConfirmaImportacion event. The handler
' sends the rows to ApiContabilidad.SetImportarPlanCuentas for the selected plan, then saves the
' returned accounts one by one. After a fully successful save, the plans grid is reloaded and a
' report of the imported accounts is previewed.
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

Public Class frmCuentaPlanesImportar
    ''' <summary>
    ''' The window that BtnSalir_Click closes through PeldenixVentana.Cerrar; it must be set by
    ''' whoever shows this control.
    ''' </summary>
    Property FormPadre As UserControl

    ''' <summary>
    ''' Read once, by Transacciones during the first Loaded event, so changing it later does not
    ''' update the button.
    ''' </summary>
    Public PermiteImportar As Boolean

    ''' <summary>
    ''' Set after the first Loaded run so that repeated Loaded events do not rebuild the grid or
    ''' refetch plans.
    ''' </summary>
    Private cargoForm As Boolean


    Private Sub Transacciones()
        btnImportar.IsEnabled = PermiteImportar
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnCargar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Upload_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaPlanesExistentes()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "CodPlan", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 40})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombrePlan", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200})
        columnas.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CantCuentas", .Titulo = "Cuentas", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100})
        grillaPlanesExistentes.Columnas = columnas
    End Sub

    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        ' The text box is filled by grillaPlanesExistentes_SeleccionaItem, so an empty value means
        ' no plan was picked and the wizard is not opened.
        If String.IsNullOrWhiteSpace(TxbPlanSeleccionado.ValordelControl) Then
            TxbPlanSeleccionado.Enfocar()
        Else
            ' The wizard's Error column is frozen to the right and left out of exports, so the
            ' validation messages pushed back by ActualizarDatosGrilla stay in view. The Dato
            ' names are expected to match PlanDeCuentas properties, because the confirm handler
            ' maps the rows with TableToClass.
            Dim f As New frmImportarAsistente With {.NombreTipoObjeto = "Importar Planes Contables"}
            AddHandler f.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
            f.ListaColumnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
                New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right}
            }
            PeldenixVentana.Mostrar(f, "Importar Planes", Me)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the input order and stamps every account with the given plan code; an empty list gives
    ''' an empty result.
    ''' </summary>
    Private Function ConvertirCuenta(ListaImport As List(Of PlanDeCuentas), PlanSelec As Int32) As List(Of Cuenta)
        Dim cuentas As New List(Of Cuenta)
        Dim Cuen As Cuenta
        For Each Element As PlanDeCuentas In ListaImport
            Cuen = New Cuenta With {
                .PlanContable = PlanSelec,
                .CodCuenta = Element.Codigo,
                .NomCuenta = Element.NombreCuenta
            }
            cuentas.Add(Cuen)
        Next
        Return cuentas
    End Function

    Private Sub grillaPlanesExistentes_SeleccionaItem(sender As Object, e As EventArgs)
        ' Casts the selection to Plan, which relies on the grid holding the Plan items loaded by
        ' CargarPlanesCuentas.
        Dim Selec As Plan = grillaPlanesExistentes.ItemSeleccionado
        TxbPlanSeleccionado.ValordelControl = Selec.NombrePlan
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, FormPadre)
    End Sub

End Class
#Region "Async"
Partial Public Class frmCuentaPlanesImportar
    ''' <summary>
    ''' Returns True whether or not the fetch succeeded; on failure the grid keeps its previous data
    ''' and the API detail is shown.
    ''' </summary>
    Private Async Function CargarPlanesCuentas() As Task(Of Boolean)
        Dim Planes = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetPlanesCantCuentas)
        If Planes.Item1.Resultado = ApiEstado.OK Then
            grillaPlanesExistentes.Datos = Planes.Item2
        Else
            PeldenixMensaje.Mostrar(Planes.Item1.DetalleTexto)
        End If
        Return True
    End Function
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim ListaImportar = e.ListaDatos
        Dim ListaCuentasOk = TableToClass.ToLIst(Of PlanDeCuentas)(ListaImportar)
        Dim Importar As frmImportarAsistente = DirectCast(sender, frmImportarAsistente)
        ' The plan is read when the wizard confirms, not when it was opened, so changing the grid
        ' selection in between changes the target plan.
        Dim PlanSelect As Plan = grillaPlanesExistentes.ItemSeleccionado
        PeldenixCargando.SetCargando(Importar, "Importando listado de Planes")
        Dim CuentasImportadas = Await Task.Run(Function() ApiContabilidad.SetImportarPlanCuentas(ListaCuentasOk, Nothing, PlanSelect.CodPlan))
        PeldenixCargando.RemoveCargando(Importar)
        ' With no result, the overlay is already removed and the wizard stays open with no
        ' message.
        If IsNothing(CuentasImportadas) Then
            Exit Sub
        End If
        If CuentasImportadas.Item1.Resultado = ApiEstado.OK Then
            PeldenixVentana.Cerrar(Nothing, Importar)
            Await GuardarCuentas(CuentasImportadas.Item2, PlanSelect.CodPlan)
        Else
            ' When the API rejects the list and the checkbox is unchecked, the returned rows, with
            ' their ErrorValidacion text, are put back into the wizard so the user can correct
            ' them. When it is checked, the returned list is saved anyway and the wizard is
            ' closed.
            If ChbActualizaCuenta.IsChecked = False Then
                CuentasImportadas.Item1.Detalle.Add("Revise el listado de Cuentas para ver el error")
                PeldenixMensaje.Mostrar(CuentasImportadas.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Importar.ActualizarDatosGrilla(TableToClass.ToDataTable(CuentasImportadas.Item2))
            Else
                PeldenixVentana.Cerrar(Nothing, Importar)
                Await GuardarCuentas(CuentasImportadas.Item2, PlanSelect.CodPlan)
            End If
        End If
    End Sub

    Private Async Function GuardarCuentas(ListaRevisado As List(Of PlanDeCuentas), PlanContable As Int32) As Task
        ' Stays empty unless a save returns ERROR; this emptiness is the success test below.
        Dim MensajeErrores = ""
        Dim ListaCuentaInsert As New List(Of Cuenta)
        'Inserta Listado sin errores
        If ListaRevisado.Count > 0 Then
            ListaCuentaInsert = ConvertirCuenta(ListaRevisado, PlanContable)
            PeldenixCargando.SetCargando(Me, "Guardando Cuentas al Plan Contable...")
            ' Accounts are saved one at a time, awaiting each call. Only ERROR results are
            ' added to the error text.
            For i = 0 To ListaCuentaInsert.Count - 1
                Dim IngresoGuardar = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GuardarCuenta(ListaCuentaInsert(i)))
                If IngresoGuardar.Item1.Resultado = ApiEstado.ERROR Then
                    MensajeErrores &= "-" & IngresoGuardar.Item1.DetalleTexto & vbCrLf
                End If
            Next
            PeldenixCargando.RemoveCargando(Me)
        End If
        ' The grid is reloaded and the report printed only when no account reported an error. An
        ' empty list also lands here, and then no report is shown.
        If String.IsNullOrWhiteSpace(MensajeErrores) Then
            PeldenixMensaje.Mostrar("Cuentas Insertadas al plan Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Await CargarPlanesCuentas()
            ' Not awaited, because ImprimirListaImportada is an Async Sub, so GuardarCuentas
            ' finishes while the report may still be building.
            ImprimirListaImportada(ListaCuentaInsert, PlanContable)
        Else
            PeldenixMensaje.Mostrar("Ocurrió errores al momento de Guardar algunas cuentas." & vbCrLf & MensajeErrores, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function


    ''' <summary>
    ''' Does nothing for an empty list, so no overlay or preview appears.
    ''' </summary>
    Private Async Sub ImprimirListaImportada(ListaImportada As List(Of Cuenta), PlanSelec As Integer)
        Dim CuentasImportList = ListaImportada
        If CuentasImportList.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            ' The report is built off the UI thread from the session's report parameters, the
            ' saved accounts and the plan code.
            Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptCuentasPlanContableImport(Parametros.GetReportSesion, CuentasImportList, PlanSelec))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Reporte)
        End If
    End Sub


End Class
#End Region
#Region "Load"
Partial Public Class frmCuentaPlanesImportar
    ''' <summary>
    ''' The loading overlay covers only the plan fetch; the import button state is set after the
    ''' grid has its data.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaPlanesExistentes()
            PeldenixCargando.SetCargando(Me, "Cargando planes...")
            Await CargarPlanesCuentas()
            PeldenixCargando.RemoveCargando(Me)
            Transacciones()
            cargoForm = True
        End If
    End Sub
End Class
#End Region
