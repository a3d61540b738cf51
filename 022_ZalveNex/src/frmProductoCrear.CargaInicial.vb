' Runs the first load of the product-creation screen, times the tax-profile tooltip, and
' bulk-imports presentations for the current product. The Loaded handler builds the grids, sets
' defaults, awaits each catalog load in a fixed order behind a loading overlay, then disables or
' hides the detail panels and registers the form as an observer. The import handler validates the
' wizard's table, turns its rows into Presentacion objects and hands them to ProductosFinales.
' ProductosFinales saves each row against the current product and the company read through Actual.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Threading
Imports DevExpress.Data.Browsing
Imports DevExpress.Images
Imports DevExpress.Utils
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Charts
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.LookUp
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.dgPeldenixColumna
Imports AlbeNor.utilidades

Partial Public Class frmProductoCrear
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' The 300 ms wait runs on a worker thread so the UI stays responsive. The tooltip stays open
    ''' if the pointer has moved onto either the button or the tooltip itself, so the user can move
    ''' from one to the other.
    ''' </summary>
    Private Async Sub IntentarCerrarToolTip()
        Await Task.Run(Sub()
                           Thread.Sleep(300)
                       End Sub)
        If Not Me.btnVerPerfilImpuesto.IsMouseOver AndAlso Not Me.ToolTipPerfilImpuesto.IsMouseOver Then
            Me.ToolTipPerfilImpuesto.IsOpen = False
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control re-enters the visual tree. The flag makes the
        ' grid building, data loading and observer registration run only once.
        If Not cargoForm Then
            cargoForm = True
            ''LLamar funciones de Carga de Datos Individuales
            CargarImagenesFormulario()
            CrearGrillaPresentaciones()
            CrearGrillaTallasProducto()
            CrearGrillaSubProductos()
            CrearGrillaImpuestoNoBase()
            CrearBotonesGrillas()
            Me.txbProducto.ColumnasBusqueda = ColumnasBusquedaProducto()
            Me.txbSubProducto.ColumnasBusqueda = ColumnasBusquedaProducto()

            ' Without inventory in the license, the type is fixed to "S" and the combo is locked.
            ' Otherwise it defaults to "P" and stays editable.
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                Me.cbxTipoProducto.ValordelControl = "P"
            Else
                Me.cbxTipoProducto.ValordelControl = "S"
                Me.cbxTipoProducto.IsEnabled = False
            End If

            ' The loads are awaited one after another, and the overlay text changes before each.
            ' The overlay is removed only after the last one finishes.
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
            Await CargarListaProductos()
            PeldenixCargando.SetText("Cargando Listado de Categorias...", Me)
            Await CargarListaCategorias()
            PeldenixCargando.SetText("Cargando Unidades de Medida...", Me)
            Await CargarListaUnidadMedidas()
            PeldenixCargando.SetText("Cargando Lista de Marcas...", Me)
            Await CargarListaMarcas()
            PeldenixCargando.SetText("Cargando Productos Individualizados...", Me)
            Await CargarProductosIndividualizados()
            PeldenixCargando.SetText("Cargando Perfil de Impuestos...", Me)
            Await CargarPerfilImpuestos()
            PeldenixCargando.SetText("Cargando Tallas...", Me)
            Await CargarTallas()
            PeldenixCargando.RemoveCargando(Me)

            ' The count check guards Last, which throws on an empty list.
            If ListaProductos.Count > 0 Then
                ' Sorting by length and taking the last item yields the longest code. For codes
                ' "A1" and "PROD00123" this gives 9, which is above 6, so the stored length and
                ' the search box width become 9. A longest code of 6 or less leaves both
                ' unchanged.
                Dim LargoCodigo As Integer = ListaProductos.OrderBy(Function(p) p.Codigo.Length).ToList.Last.Codigo.Length
                If LargoCodigo > 6 Then
                    LargoCodigosProducto = LargoCodigo
                    Me.txbProducto.MaximoAncho = LargoCodigosProducto
                End If
            End If

            ' New products start as "A", and the detail, presentation and customization panels
            ' stay disabled. The tax, size and sub-product panels are collapsed.
            Me.cbxEstadoProducto.ValordelControl = "A"
            pnlDatosDetalles.IsEnabled = False
            pnlDatosPresentaciones.IsEnabled = False
            pnlOpcionesPersonalizacion.IsEnabled = False
            pnlDatosImpuestoNoBase.Visibility = Visibility.Collapsed
            pnlTallas.Visibility = Visibility.Collapsed
            pnlSubProductos.Visibility = Visibility.Collapsed

            Transacciones()

            VelraRo.Observable.Attach(Me)

            Me.txbProducto.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no tax profile is selected. After the delay, the tooltip is shown only if
    ''' the box still has focus, so a quick pass through the field shows nothing.
    ''' </summary>
    Private Async Sub IntentarMostrarToolTip(demora As Integer)
        If Not IsNothing(txbPerfilImpuestos.ItemSeleccionado) Then
            Await Task.Run(Sub()
                               Thread.Sleep(demora)
                           End Sub)
            If txbPerfilImpuestos.EstaEnfocado() Then
                ToolTipImpuesto()
            End If
        End If
    End Sub

    Private Async Sub TxbPerfilImpuestos_SaleControl(sender As Object, e As EventArgs)

        ' The short wait lets focus settle before the tooltip closes and the tax panel is reloaded
        ' with Nothing.
        Await Task.Run(Sub()
                           Thread.Sleep(50)
                       End Sub)

        Me.ToolTipPerfilImpuesto.IsOpen = False
        Await Me.CargoPnlImpuestoSaludable(Nothing)
    End Sub
#Region "IMPORTAR ASISTENTE"

    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim TablaAImportar As DataTable = e.ListaDatos
        Dim frmImportar As frmImportarAsistente = CType(sender, frmImportarAsistente)
        Try
            ' A True result from the format check means errors were found, so only a False result
            ' goes on to save.
            If Not validarFormatoAImportar(TablaAImportar) Then
                ' The rows are bound to the form's current product when saved, so the import
                ' applies to whichever product is loaded.
                Dim _productoFinal As New ProductosFinales With {.Producto = Me.ProductoActual, .Importaciones = TableToClass.ToLIst(Of Presentacion)(TablaAImportar)}
                If _productoFinal.Importaciones.Count > 0 Then

                    PeldenixCargando.SetCargando(frmImportar, "Importando listado de presentaciones")

                    Dim resultado As (Respuesta As ApiResponse, productosImportados As List(Of Presentacion))
                    Try
                        ' The saves run on the thread pool. Finally removes the import window's
                        ' overlay even if the task throws; that exception then reaches the outer
                        ' Catch.
                        resultado = Await Task.Run(AddressOf _productoFinal.IntentarGuardarLista)
                    Finally
                        PeldenixCargando.RemoveCargando(frmImportar)
                    End Try
                    If Not IsNothing(resultado) Then
                        ' On success the import window closes. On failure a hint is appended to
                        ' the details and the wizard grid is reloaded with the list returned by
                        ' the save, which holds only the rows that were stored.
                        If resultado.Respuesta.Resultado = ApiEstado.OK Then
                            PeldenixMensaje.Mostrar("Presentaciones importadas correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                            PeldenixVentana.Cerrar(Nothing, frmImportar)
                        Else
                            resultado.Respuesta.Detalle.Add("Revise el listado de Presentaciones para ver el error")
                            PeldenixMensaje.Mostrar(resultado.Respuesta.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            frmImportar.ActualizarDatosGrilla(TableToClass.ToDataTable(resultado.productosImportados))
                        End If
                    Else
                        PeldenixMensaje.Mostrar("La lista de presentaciones no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    End If
                Else
                    PeldenixMensaje.Mostrar("La lista de presentaciones no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                End If
            Else
                PeldenixMensaje.Mostrar("La lista de presentaciones presenta errores de Formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        End Try

    End Sub

#End Region

End Class

#Region "AUXILIAR CAMPOS SERVICIO"
''' <summary>
''' Pairs the target product with the rows to import so the whole batch can be passed to Task.Run as
''' a single method.
''' </summary>
Public Class ProductosFinales
    Public Property Importaciones As List(Of Presentacion)
    Public Property Producto As Producto

    ''' <summary>
    ''' Tries every row and does not stop at the first failure. The overall result is ERROR if any
    ''' save fails, and each failure adds a line naming the code followed by that save's own
    ''' details. An empty list returns OK with nothing saved.
    ''' </summary>
    Public Function IntentarGuardarLista() As (Respuesta As ApiResponse, productosImportados As List(Of Presentacion))
        Dim Respuesta As New ApiResponse
        Dim Correctos As New List(Of Presentacion)
        Respuesta.Resultado = ApiEstado.OK
        Respuesta.Detalle.Clear()

        ' Each row is stamped in place with the session company and the product ID before it is
        ' sent. The rows in Importaciones stay changed after the call.
        For Each ImportProducto In Importaciones
            ImportProducto.EmpresaID = Actual.Sesion.Empresa.ID
            ImportProducto.Producto = Me.Producto.ID
            ' Only the ApiResponse part of the tuple returned by the save is used.
            Dim result As ApiResponse = ApiFacturacion.GuardarPresentacion(ImportProducto).Item1
            If result.Resultado <> ApiEstado.OK Then
                Respuesta.Resultado = ApiEstado.ERROR
                Respuesta.Detalle.Add(String.Format("Error al guardar la presentacion Codigo: {0}", ImportProducto.CodigoPresentacion))
                For Each _Error In result.Detalle
                    Respuesta.Detalle.Add(_Error)
                Next
            Else
                Correctos.Add(ImportProducto)
            End If
        Next
        Return (Respuesta, Correctos)
    End Function

End Class

''' <summary>
''' The open session as the import reads it: Sesion.Empresa.ID is the code of the company the user
''' entered with (the session the main window opens the local store for after each login).
''' </summary>
Public Class Actual
    ''' <summary>
    ''' The nested classes only provide the Actual.Sesion.Empresa.ID path. The getter reads the
    ''' session's company number on every access and caches nothing.
    ''' </summary>
    Public Class Sesion
        Public Class Empresa
            Public Shared ReadOnly Property ID As Integer
                Get
                    Return PeldenixOffline.DatabaseSesion.SesionActual.NumeroEmpresa
                End Get
            End Property
        End Class
    End Class
End Class
#End Region
