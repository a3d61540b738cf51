' Lists the employees of a payroll period in gridNomina and lets the user liquidate, recalculate,
' account for, send and delete each one's electronic payroll, and open child forms for novelties
' and tramos. Choosing a period sets PeriodoActual and calls CargarPeriodosEmpleados, which
' fetches through ApiNomina on a worker task, narrows the list with FiltarListaEmpleados, splits
' multi-liquidation employees with AplanarTramos and binds the result. MenuActual.Parametro picks
' between the "nominaEnvia" sending mode and the default liquidation mode. cargoForm holds change
' handlers back until UserControl_Loaded has finished its ordered setup, and the observer hook
' reloads the grid when novelties change.
Imports System.CodeDom
Imports System.ComponentModel
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports RalteDex
Imports ZentaVo
Imports AlbeNor

''' <summary>
''' Registers itself with Observable at the end of loading so UpdateFromObservable can refresh the
''' grid when other forms report novelty changes.
''' </summary>
Public Class frmLiquidar
    Implements IObserver

    ''' <summary>
    ''' Set to True only as the last step of UserControl_Loaded. FiltrarLista and
    ''' ChkVerInactivos_Changed do nothing while it is False. Loaded returns early once it is True,
    ''' so a second Loaded event does not add columns, conditions, menu items or observer
    ''' registrations twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Replaced in UserControl_Loaded by the menu attached to this control. Its Parametro is
    ''' compared with "nominaEnvia" when the grid, its conditions, the list filter and the
    ''' send-status filter are built.
    ''' </summary>
    Dim MenuActual As New PeldenixMenu
    ''' <summary>
    ''' Set together with the combo selection in TxbPeriodo_ComboSelectionChanged and cleared when
    ''' the selection is removed. Most actions check it before they call the API.
    ''' </summary>
    Dim PeriodoActual As NominaPeriodo
    ''' <summary>
    ''' The filtered and flattened list bound to the grid. After AplanarTramos one employee can
    ''' appear as several rows, one per liquidation. It is passed to the overtime import and
    ''' accounting forms, and the bulk send iterates over it.
    ''' </summary>
    Dim listaEmpleadosPeriodo As List(Of NominaEmpleado)


    ''' <summary>
    ''' Accounts for a single row only when its liquidation has no accounting document or that
    ''' document is annulled. A row whose document is still valid is ignored without a message.
    ''' </summary>
    Private Sub MenuContabilizaEmpleado_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim Empleado As NominaEmpleado
        Dim Documento As Documento

        Empleado = gridNomina.ItemSeleccionado

        If IsNothing(Empleado) OrElse IsNothing(Empleado.LiquidacionActual) Then Exit Sub

        Documento = Empleado.LiquidacionActual.ObjetoDocumento

        If IsNothing(Empleado.LiquidacionActual.ObjetoDocumento) OrElse Documento.Anulado Then

            ContabilizarNomina(Empleado)
        End If
    End Sub

    ''' <summary>
    ''' Called once from UserControl_Loaded after CrearGrillaNomina. It builds row formatting,
    ''' button visibility and the context menu for either the sending mode or the default
    ''' liquidation mode.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()

        If MenuActual.Parametro = "nominaEnvia" Then
            Dim Condicion As New FormatCondition()

            Condicion.ApplyToRow = True
            ' DevExpress criteria syntax. In sending mode a row is shown bold and coral when it
            ' has no CuneDian or its EstadoDian is anything other than 'ENVIADA', which marks rows
            ' still pending.
            Condicion.Expression = "((IsNullOrEmpty([CuneDian])) OR ([EstadoDian] <> 'ENVIADA'))"
            Condicion.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}

            Dim Condicion2 As New FormatCondition()

            Condicion2.ApplyToRow = True
            ' An ELIMINADA row also satisfies the first condition, because its EstadoDian differs
            ' from 'ENVIADA'. Both formats are added to the grid, which resolves how they combine.
            Condicion2.Expression = "[EstadoDian] = 'ELIMINADA'"
            Condicion2.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = New SolidColorBrush With {.Color = Color.FromRgb(255, 160, 0)}}

            ' Sending mode hides accounting and overtime import, which belong to liquidation, and
            ' shows the electronic numbering button instead.
            btnContabilizar.Visibility = Visibility.Collapsed
            btnImportarHorasExtra.Visibility = Visibility.Collapsed
            btnNumeracionDian.Visibility = Visibility.Visible
            gridNomina.FormatoCondiciones.Add(Condicion)
            gridNomina.FormatoCondiciones.Add(Condicion2)

            If Not IsNothing(chkVerInactivos) Then
                ' Starts unchecked, so FiltarListaEmpleados drops non-Vigente employees on the
                ' first load. Any change event raised here is ignored because cargoForm is still
                ' False.
                chkVerInactivos.IsChecked = False
                chkVerInactivos.Visibility = Visibility.Visible
            End If

        Else
            Dim Condicion As New FormatCondition()

            Condicion.ApplyToRow = True
            ' In liquidation mode inactive employees are shown grey, and tramo rows made by
            ' AplanarTramos are shown yellow.
            Condicion.Expression = "[Vigente] = False"
            Condicion.Format = New Format With {.Background = Brushes.Gainsboro, .Foreground = Brushes.Gray}
            gridNomina.FormatoCondiciones.Add(Condicion)

            Dim Condicion2 As New FormatCondition()

            Condicion2.ApplyToRow = True
            Condicion2.Expression = "[EsTramo] = True"
            Condicion2.Format = New Format With {.Background = New SolidColorBrush(Color.FromRgb(255, 245, 157))}
            gridNomina.FormatoCondiciones.Add(Condicion2)

            If Not IsNothing(pnlLeyenda) Then
                pnlLeyenda.Visibility = Visibility.Visible
            End If

            ' The send-status filter panel and the bulk send button belong only to sending mode.
            pnlFiltros.Visibility = Visibility.Collapsed
            btnEnviarNominaMultiple.Visibility = Visibility.Collapsed

            If Not IsNothing(chkVerInactivos) Then
                chkVerInactivos.Visibility = Visibility.Visible
            End If

            'Aca creo los comandos del menu contextual
            Dim MenuContabilizarEmpleado As New BarButtonItem() With {.Content = "Contabilizar", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Monedas_32x32.png", UriKind.Relative))}
            AddHandler MenuContabilizarEmpleado.ItemClick, AddressOf MenuContabilizaEmpleado_ItemClick
            'Agrego Item de menu ver el comprobante
            Dim MenuVerDocumento As New BarButtonItem() With {.Content = "Ver Documento", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))}
            AddHandler MenuVerDocumento.ItemClick, AddressOf MenuVerDocumento_ItemClick

            ' Menus para gestion de tramos
            Dim MenuAgregarTramo As New BarButtonItem() With {.Content = "Agregar Tramo", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))}
            AddHandler MenuAgregarTramo.ItemClick, AddressOf MenuAgregarTramo_ItemClick

            Dim MenuEditarTramo As New BarButtonItem() With {.Content = "Editar Tramo", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))}
            AddHandler MenuEditarTramo.ItemClick, AddressOf MenuEditarTramo_ItemClick

            Dim MenuEliminarTramo As New BarButtonItem() With {.Content = "Eliminar Tramo", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
            AddHandler MenuEliminarTramo.ItemClick, AddressOf MenuEliminarTramo_ItemClick

            ' The order of these Add calls is the order of the context menu. The tramo and
            ' accounting actions exist only in liquidation mode.
            gridNomina.AccionesMenu.Add(MenuAgregarTramo)
            gridNomina.AccionesMenu.Add(MenuEditarTramo)
            gridNomina.AccionesMenu.Add(MenuEliminarTramo)
            gridNomina.AccionesMenu.Add(MenuContabilizarEmpleado)
            gridNomina.AccionesMenu.Add(MenuVerDocumento)
        End If
    End Sub

    ''' <summary>
    ''' Adding a tramo needs an active employee and a selected period. The selected row, which can
    ''' be a per-tramo copy, goes to frmTramoRegistro together with the period.
    ''' </summary>
    Private Sub MenuAgregarTramo_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim empleado As NominaEmpleado = gridNomina.ItemSeleccionado
        If IsNothing(empleado) Then Exit Sub

        If Not empleado.Vigente Then
            PeldenixMensaje.Mostrar("El empleado esta inactivo; no se le pueden agregar tramos.", "Empleado inactivo", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        If IsNothing(PeriodoActual) Then
            PeldenixMensaje.Mostrar("Seleccione un periodo primero.", "Mensaje")
            Exit Sub
        End If

        Dim Formulario As New frmTramoRegistro With {.EmpleadoActual = empleado, .PeriodoActual = PeriodoActual}
        PeldenixVentana.Mostrar(Formulario, "Agregar Tramo de Contrato", Me)
    End Sub

    ''' <summary>
    ''' Opens frmTramoRegistro in edit mode. TramoEditar is the row's own LiquidacionActual, which
    ''' for a flattened row is the specific tramo that AplanarTramos assigned to it.
    ''' </summary>
    Private Sub MenuEditarTramo_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim empleado As NominaEmpleado = gridNomina.ItemSeleccionado
        If IsNothing(empleado) Then Exit Sub

        ' Only rows flagged EsTramo can be edited. A single-liquidation employee is refused with
        ' an explanatory message.
        If Not empleado.EsTramo Then
            PeldenixMensaje.Mostrar("Solo se pueden editar tramos. Este empleado tiene una sola nomina en el periodo.", "No es un tramo", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        If IsNothing(empleado.LiquidacionActual) Then
            PeldenixMensaje.Mostrar("El tramo seleccionado no tiene liquidacion registrada.", "Mensaje Samit")
            Exit Sub
        End If

        ' A tramo already sent cannot change. The electronic payroll has to be removed first
        ' through BtnEliminarNomina_Click, which clears the ENVIADA state.
        If empleado.LiquidacionActual.EstadoDian = "ENVIADA" Then
            PeldenixMensaje.Mostrar("No se puede editar un tramo que ya fue enviado a la DIAN. Primero elimine la nomina electronica.", "Tramo enviado", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        If IsNothing(PeriodoActual) Then
            PeldenixMensaje.Mostrar("Seleccione un periodo primero.", "Mensaje")
            Exit Sub
        End If

        Dim Formulario As New frmTramoRegistro With {.EmpleadoActual = empleado, .PeriodoActual = PeriodoActual, .TramoEditar = empleado.LiquidacionActual}
        PeldenixVentana.Mostrar(Formulario, "Editar Tramo de Contrato", Me)
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that resolve to icon resources compiled into the AlbeNor assembly.
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnEnviarNomina.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/UsuariosVarios_32x32.png", UriKind.Relative))
        ImgBtnNumeracionDian.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Numero_32x32.png", UriKind.Relative))
        ImgBtnContabilizaNomina.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recalcular_32x32.png", UriKind.Relative))
        ImgBtnRecargar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnImportarHorasExtra.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Carpeta_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The import needs a period and at least one loaded row. It receives the current filtered and
    ''' flattened list, so one employee with several tramos appears there more than once.
    ''' </summary>
    Private Sub btnImportarHorasExtra_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(PeriodoActual) Then
            PeldenixMensaje.Mostrar("Seleccione un periodo primero.", "Mensaje")
            Exit Sub
        End If

        If IsNothing(listaEmpleadosPeriodo) OrElse listaEmpleadosPeriodo.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay empleados cargados en el periodo.", "Mensaje")
            Exit Sub
        End If

        Dim Formulario As New frmHorasExtraImportar With {.PeriodoActual = PeriodoActual, .ListaEmpleados = listaEmpleadosPeriodo}
        PeldenixVentana.Mostrar(Formulario, "Importar Horas Extra", Me)
    End Sub

    ''' <summary>
    ''' Builds the fixed data columns first and then appends the columns already declared on
    ''' gridNomina. The final order is the fixed columns followed by the declared ones.
    ''' </summary>
    Private Sub CrearGrillaNomina()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreCompleto", .Titulo = "Nombre Empleado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoTermino", .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "AuxTransporteLetras", .Titulo = "Auxilio", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorAsignado", .Titulo = "Salario", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DiasTramo", .Titulo = "Dias", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "EstadoLetras", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Kept as a hidden column. The row conditions and the send-status filter strings refer to
        ' [CuneDian].
        Columnas.Add(New ColumnaGrilla With {.Dato = "CuneDian", .Titulo = "Cune Dian", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False})
        ' EstadoDian is shown only in sending mode and NominaContabilizada only in liquidation
        ' mode. IIf returns Object, which is then assigned to Visible.
        Columnas.Add(New ColumnaGrilla With {.Dato = "EstadoDian", .Titulo = "Estado Dian", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = IIf(MenuActual.Parametro = "nominaEnvia", True, False)})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NominaContabilizada", .Titulo = "Contabilizada", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = IIf(MenuActual.Parametro = "nominaEnvia", False, True)})

        ' Reads the grid's current columns before they are replaced at the end. Running this twice
        ' would append the fixed columns a second time, which the cargoForm guard in Loaded
        ' prevents.
        For Each Columna As ColumnaGrilla In gridNomina.Columnas
            If MenuActual.Parametro = "nominaEnvia" Then
                ' In sending mode every declared column is made visible except "Novedades". In
                ' liquidation mode the declared columns keep their own visibility.
                If Columna.NombreColumna = "Novedades" Then
                    Columna.Visible = False
                Else
                    Columna.Visible = True

                End If
            End If
            Columnas.Add(Columna)
        Next
        gridNomina.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Expects listaEmpleadosPeriodo to be non-null, and does nothing when it is empty. It runs
    ''' before AplanarTramos, so its checks apply to each employee's own LiquidacionActual and
    ''' Vigente values, not to per-tramo copies.
    ''' </summary>
    Private Sub FiltarListaEmpleados()
        If listaEmpleadosPeriodo.Count > 0 Then
            If MenuActual.Parametro = "nominaEnvia" Then
                'Aca filtro en el menu nominaEnvia donde solo carga los empleados que ya tienen liquidacion
                listaEmpleadosPeriodo = listaEmpleadosPeriodo.Where(Function(n) Not IsNothing(n.LiquidacionActual)).ToList
                'Aca Filtro los empleados Vigentes o No vigentes
                If Not If(chkVerInactivos IsNot Nothing, chkVerInactivos.IsChecked, False).Value Then
                    listaEmpleadosPeriodo = listaEmpleadosPeriodo.Where(Function(n) n.Vigente).ToList
                End If
            End If


            'Filtro la lista por la oficina
            Dim OficinaID As Integer = 0
            ' TryParse leaves OficinaID at 0 when the text is not a number, and 0 means no office
            ' filter. For example, "3" keeps only employees whose NominaEmpleado.Oficina is 3 and
            ' drops those with no NominaEmpleado.
            Integer.TryParse(txbOficina.ValordelControl, OficinaID)
            If OficinaID > 0 Then
                listaEmpleadosPeriodo = listaEmpleadosPeriodo.Where(Function(n) Not IsNothing(n.NominaEmpleado) AndAlso n.NominaEmpleado.Oficina = OficinaID).ToList
            End If
        End If
    End Sub

    ''' <summary>
    ''' Produces one grid row per liquidation. An employee with two or more entries in
    ''' ListaLiquidaciones is expanded into that many copies, each with its own LiquidacionActual.
    ''' Employees with zero or one liquidation are added as the same instance. A Nothing input
    ''' returns an empty list.
    ''' </summary>
    Private Function AplanarTramos(lista As List(Of NominaEmpleado)) As List(Of NominaEmpleado)
        Dim resultado As New List(Of NominaEmpleado)()
        If lista Is Nothing Then Return resultado

        For Each empleado In lista
            If empleado.ListaLiquidaciones IsNot Nothing AndAlso empleado.ListaLiquidaciones.Count > 1 Then
                ' Empleado con tramos: crear una fila por cada tramo
                For Each liq In empleado.ListaLiquidaciones
                    ' A Newtonsoft.Json serialize/deserialize round trip builds a separate object
                    ' for each tramo. Setting LiquidacionActual, EstadoDian or CuneDian on one row
                    ' therefore does not overwrite its siblings.
                    Dim nuevoEmpleado As NominaEmpleado = JsonConvert.DeserializeObject(Of NominaEmpleado)(JsonConvert.SerializeObject(empleado))
                    nuevoEmpleado.LiquidacionActual = liq
                    ' Row-level EstadoDian and CuneDian are taken from the tramo. This lets the
                    ' grid conditions, FiltrarLista and the bulk send judge each tramo separately.
                    ' For example, an employee with tramos A (ENVIADA) and B (empty) shows one
                    ' normal row and one coral row.
                    nuevoEmpleado.EstadoDian = liq.EstadoDian
                    nuevoEmpleado.CuneDian = liq.CuneDian
                    ' When the tramo carries its own contract, its values replace the employee's.
                    ' A blank TipoTermino or an empty ValorAsignado keeps the employee's value,
                    ' while AuxilioTransporte is always taken from the tramo.
                    If liq.ContratoPropio Then
                        If Not String.IsNullOrWhiteSpace(liq.TipoTermino) Then nuevoEmpleado.TipoTermino = liq.TipoTermino
                        If liq.ValorAsignado.HasValue Then nuevoEmpleado.ValorAsignado = liq.ValorAsignado.Value
                        nuevoEmpleado.AuxilioTransporte = liq.AuxilioTransporte
                    End If
                    resultado.Add(nuevoEmpleado)
                Next
            Else
                resultado.Add(empleado)
            End If
        Next

        Return resultado
    End Function

    ''' <summary>
    ''' The button's Tag is expected to hold the row's NominaEmpleado. Rows without a liquidation
    ''' exit silently. The period is read from the combo's selected item, which
    ''' TxbPeriodo_ComboSelectionChanged keeps in step with PeriodoActual.
    ''' </summary>
    Private Sub BtnHoraExtra_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmHorasExtraRegistro With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Horas Extra", Me)
    End Sub

    ''' <summary>
    ''' Same pattern as overtime: the row must already be liquidated before vacations can be
    ''' registered for the selected period.
    ''' </summary>
    Private Sub BtnVacaciones_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmVacacionesRegistro With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Vacaciones", Me)
    End Sub

    ''' <summary>
    ''' Unlike the other novelty buttons, only the employee is passed. The period read above is not
    ''' given to frmCesantiasRegistro.
    ''' </summary>
    Private Sub BtnCesantias_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmCesantiasRegistro With {.EmpleadoActual = empleadoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Cesantías", Me)
    End Sub

    ''' <summary>
    ''' Opens the prima form for a liquidated row with the combo's period.
    ''' </summary>
    Private Sub BtnPrima_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmPrimasRegistrar With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Prima", Me)
    End Sub

    ''' <summary>
    ''' Opens the incapacity form for a liquidated row with the combo's period.
    ''' </summary>
    Private Sub BtnIncapacidad_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmIncapacidadRegistrar With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Incapac", Me)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window hosting this control with no result object.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnNumeracionDian_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the electronic numbering form. It receives no employee or period data from this
        ' control.
        PeldenixVentana.Mostrar(New frmNumeracionDian, "Numeracion de nomina electronica", Me)
    End Sub

    ''' <summary>
    ''' frmDeducciones serves both advances and loans, and Tipo decides which. This handler passes
    ''' "ANTICIPO".
    ''' </summary>
    Private Sub BtnAnticipos_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmDeducciones With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado, .Tipo = "ANTICIPO"}
        PeldenixVentana.Mostrar(Formulario, "Anticipos", Me)
    End Sub

    ''' <summary>
    ''' The same deductions form is opened with Tipo "LIBRANZA".
    ''' </summary>
    Private Sub BtnLibranzas_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmDeducciones With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado, .Tipo = "LIBRANZA"}
        PeldenixVentana.Mostrar(Formulario, "Libranzas", Me)
    End Sub

    Private Sub chbLiquidacionNoEnviada_CambiaSeleccion(sender As Object, e As EventArgs)
        ' The send-status checkboxes only act in sending mode, which is the only mode where their
        ' panel is visible.
        If Not IsNothing(MenuActual) AndAlso MenuActual.Parametro = "nominaEnvia" Then FiltrarLista()
    End Sub

    ''' <summary>
    ''' Builds a DevExpress FilterString by OR-ing one clause per checked box. For example, "not
    ''' sent" plus "deleted" gives "(IsNullOrEmpty([CuneDian])) OR (([EstadoDian] == 'ELIMINADA'))".
    ''' This filters only the grid view; listaEmpleadosPeriodo and the bulk send still see every
    ''' row.
    ''' </summary>
    Private Sub FiltrarLista()
        If cargoForm Then
            Dim CuneDian As String = ""

            If chbLiquidacionNoEnviada.Seleccionado Then
                ' The local named CuneDian holds the filter text. " OR " is added only when an
                ' earlier clause already exists.
                If Not String.IsNullOrWhiteSpace(CuneDian) Then CuneDian += " OR "
                CuneDian += "(IsNullOrEmpty([CuneDian]))"
            End If

            If chbOk.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(CuneDian) Then CuneDian += " OR "
                ' A row counts as OK only when it has a CuneDian and its state is ENVIADA. An
                ' ENVIADA row without a CuneDian matches only the "not sent" clause.
                CuneDian += "((Not IsNullOrEmpty([CuneDian])) AND ([EstadoDian] == 'ENVIADA'))"
            End If

            If chbEliminada.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(CuneDian) Then CuneDian += " OR "
                CuneDian += "(([EstadoDian] == 'ELIMINADA'))"
            End If

            If String.IsNullOrWhiteSpace(CuneDian) Then
                ' With no box checked the filter becomes "(False)", which hides every row instead
                ' of removing the filter.
                CuneDian = "(False)"
            End If

            gridNomina.grid.FilterString = CuneDian.Trim
        End If
    End Sub

    ''' <summary>
    ''' Writes the API's response object as JSON to
    ''' ErroresNomina\Empleado_{Identificacion}\Periodo_{Mes}_{Año}.txt under the application base
    ''' directory. A later failure for the same employee and period overwrites the file. Any
    ''' exception goes only to the console, so a failed write never interrupts the send flow.
    ''' PeriodoActual must be set for the file name.
    ''' </summary>
    Public Sub CrearErrorNominaTxt(empleado As NominaEmpleado, objeto As Object)
        Try
            Dim directorioPID As String = $"{AppDomain.CurrentDomain.BaseDirectory}ErroresNomina\Empleado_{empleado.Identificacion}"

            If Not Directory.Exists(directorioPID) Then Directory.CreateDirectory(directorioPID)
            Dim fileName As String = $"{directorioPID}\Periodo_{PeriodoActual.Mes}_{PeriodoActual.Año}.txt"

            ' Creación de permisos para el archivo
            Dim permissions As New FileIOPermission(FileIOPermissionAccess.Read, directorioPID)
            ' The folder is given read access and the file read and write access.
            permissions.AddPathList(FileIOPermissionAccess.Read Or FileIOPermissionAccess.Write, fileName)

            Try
                ' Verificación de permisos de lectura/escritura en la carpeta
                permissions.Demand()
            Catch ex As Exception
                ' A failed Demand is only written to the console, and the write below is still
                ' attempted.
                Console.WriteLine(ex.Message)
            End Try

            File.WriteAllText(fileName, JsonConvert.SerializeObject(objeto))
        Catch ex As Exception
            Console.WriteLine("Exception: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike most novelty buttons, a row without a liquidation gets a message asking the user to
    ''' preliquidate first, instead of exiting silently.
    ''' </summary>
    Private Sub BtnBonificacion_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If Not IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Dim Formulario As New frmNominaBonificacion With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
            PeldenixVentana.Mostrar(Formulario, "Bonificacion", Me)
        Else
            PeldenixMensaje.Mostrar("Para registrar esta novedad debe de preliquidar el empleado.")
        End If
    End Sub

    ''' <summary>
    ''' Same check and message as the bonus button, for the other-concepts form.
    ''' </summary>
    Private Sub BtnOtrosConceptos_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If Not IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Dim Formulario As New frmAsignarConceptos With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
            PeldenixVentana.Mostrar(Formulario, "Otros Conceptos", Me)
        Else
            PeldenixMensaje.Mostrar("Para registrar esta novedad debe de preliquidar el empleado.")
        End If
    End Sub

    Private Sub btnContabilizar_Click(sender As Object, e As RoutedEventArgs)
        ' The toolbar button accounts for the whole period, because no employee is passed.
        ContabilizarNomina()
    End Sub

    ''' <summary>
    ''' Needs a period with a positive Id. The accounting form receives only rows where PuedeOperar
    ''' is true, plus an optional single employee. Empleado is Nothing for the toolbar button and
    ''' set for the context menu. Both missing-period branches show the same message.
    ''' </summary>
    Private Sub ContabilizarNomina(Optional Empleado As NominaEmpleado = Nothing)

        If Not IsNothing(PeriodoActual) Then
            If PeriodoActual.Id > 0 Then
                Dim frmContabiliza = New frmContabilizaNomina() With {
                    .PeriodoActual = PeriodoActual,
                    .Empleado = Empleado,
                    .listaEmpleadosPeriodo = listaEmpleadosPeriodo.Where(Function(e) e.PuedeOperar).ToList}

                PeldenixVentana.Mostrar(frmContabiliza, "Contabilizar Nomina", Me)
            Else
                PeldenixMensaje.Mostrar("Debe Seleccionar un periodo", "Mensaje")
            End If
        Else
            PeldenixMensaje.Mostrar("Debe Seleccionar un periodo", "Mensaje")
        End If

    End Sub

    ''' <summary>
    ''' Opens the leave form for a liquidated row with the combo's period.
    ''' </summary>
    Private Sub BtnLicencia_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            Exit Sub
        End If

        Dim Formulario As New frmLicenciasRegistro With {.EmpleadoActual = empleadoSeleccionado, .PeriodoActual = periodoSeleccionado}
        PeldenixVentana.Mostrar(Formulario, "Registrar Licencia", Me)
    End Sub

    Private Sub TxbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Deletes a tramo's liquidation after the same guards as editing and a confirmation, then
    ''' recalculates every liquidation the employee still has in the period so the freed days return
    ''' to the main tramo. Finally it reloads the grid. Without a selected period no recalculation
    ''' or reload happens and the success message is shown.
    ''' </summary>
    Private Async Sub MenuEliminarTramo_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim empleado As NominaEmpleado = gridNomina.ItemSeleccionado
        If IsNothing(empleado) Then Exit Sub

        If Not empleado.EsTramo Then
            PeldenixMensaje.Mostrar("Solo se pueden eliminar tramos. Este empleado tiene una sola nomina en el periodo.", "No es un tramo", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        If IsNothing(empleado.LiquidacionActual) Then
            PeldenixMensaje.Mostrar("El tramo seleccionado no tiene liquidacion registrada.", "Mensaje Samit")
            Exit Sub
        End If

        If empleado.LiquidacionActual.EstadoDian = "ENVIADA" Then
            PeldenixMensaje.Mostrar("No se puede eliminar un tramo que ya fue enviado a la DIAN. Primero elimine la nomina electronica.", "Tramo enviado", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim Respuesta As MessageBoxResult = PeldenixMensaje.Mostrar($"¿Esta seguro de eliminar este tramo de {empleado.NombreCompleto}?" & vbNewLine &
                                                                 "Se borraran sus novedades y los dias volveran al tramo principal.",
                                                                 "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If Respuesta <> MessageBoxResult.Yes Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Eliminando tramo...")
        ' Runs on the calling thread between the loading indicator calls. Item1 carries the status
        ' and Item2 the error text shown on failure.
        Dim Resultado = ApiNomina.EliminarLiquidacion(empleado.LiquidacionActual.Id)
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            Dim errorCalculo As String = ""
            If Not IsNothing(PeriodoActual) Then
                PeldenixCargando.SetCargando(Me, "Recalculando...")
                Await Task.Run(Sub()
                                   ' Identificacion is converted to Integer for the query.
                                   ' errorCalculo is written inside the task and read only after
                                   ' the Await completes.
                                   Dim Liquidaciones = ApiNomina.GetLiquidacion(PeriodoActual.Id, CInt(empleado.Identificacion))
                                   If Liquidaciones.Item1.Resultado = ApiEstado.OK Then
                                       For Each Liquidacion In Liquidaciones.Item2
                                           Dim resultC = ApiNomina.CalcularNomina(Liquidacion)
                                           ' Each failed recalculation adds its detail line and
                                           ' the loop goes on, so one failure does not stop the
                                           ' rest.
                                           If resultC.Resultado <> ApiEstado.OK Then errorCalculo &= resultC.DetalleTexto() & vbCrLf
                                       Next
                                   Else
                                       ' When the remaining liquidations cannot be fetched, that
                                       ' error replaces the accumulated text.
                                       errorCalculo = Liquidaciones.Item1.DetalleTexto() & vbCrLf
                                   End If
                               End Sub)
                PeldenixCargando.RemoveCargando(Me)
                ' The reload runs after the recalculation, so the grid drops the deleted tramo's
                ' row and shows the recomputed values.
                Await CargarPeriodosEmpleados(PeriodoActual.Id)
            End If
            If errorCalculo <> "" Then
                PeldenixMensaje.Mostrar("El tramo se elimino, pero no se pudo recalcular la liquidacion: " & errorCalculo, "Atencion", MessageBoxButton.OK, MessageBoxImage.Warning)
            Else
                PeldenixMensaje.Mostrar("Tramo eliminado correctamente.", "Mensaje Samit")
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item2, "Error eliminando el tramo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#Region "Metodos base estructura generica"
    ''' <summary>
    ''' Opens a row's accounting document in a main-window tab. Rows with no document or an annulled
    ''' one are ignored. The document is fetched again by Secuencial with its movements, so the
    ''' voucher form gets the full record instead of the copy held by the liquidation.
    ''' </summary>
    Private Async Sub MenuVerDocumento_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim Empleado As NominaEmpleado = gridNomina.ItemSeleccionado
        Dim Documento As Documento

        If IsNothing(Empleado) OrElse IsNothing(Empleado.LiquidacionActual) Then Exit Sub

        Documento = Empleado.LiquidacionActual.ObjetoDocumento

        If IsNothing(Documento) OrElse Documento.Anulado Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Consultando Documento...")
        Dim ResultadoDoc As Documento = Await ConsultarDocumento(Documento.Secuencial, True)
        Documento = ResultadoDoc
        PeldenixCargando.RemoveCargando(Me)

        Dim frmComprobante As New frmComprobanteIngreso
        frmComprobante.DocumentoActual = Documento

        ' Each opening gets a fresh random CodInstanciaActual, so two voucher tabs opened from
        ' here carry different codes.
        Dim Menu As New PeldenixMenu With {.CodInstanciaActual = New Random().NextDouble.ToString}


        Dim Imagen As New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/IngresoComprobante_20x20.png", UriKind.Relative))
        frmPrincipal.AbrirFormularioEnTab(frmComprobante, "Ingreso de Comprobantes", Imagen, Menu)
    End Sub

    ''' <summary>
    ''' Loads the periods of the working date's year into the combo. When none exist it offers to
    ''' generate them: on success it calls itself again to load them, and on refusal or failure it
    ''' closes the form. It returns True in every branch, so callers cannot detect failure from the
    ''' result.
    ''' </summary>
    Public Async Function CargarPeriodos() As Task(Of Boolean)
        Dim resultado As (Resultado As ApiResponse, ListaPeriodos As List(Of NominaPeriodo)) = Await Task.Run(Function() ApiNomina.GetPeriodo(Parametros.FechaTrabajo.Year))

        If resultado.Resultado.Resultado = ApiEstado.OK Then
            If resultado.ListaPeriodos.Count > 0 Then
                txbPeriodo.ItemsSource = resultado.ListaPeriodos
            Else
                Dim result = PeldenixMensaje.Mostrar("No existen periodos para el año actual" & vbNewLine & "¿Desea generar los periodos para el año actual?", "Datos Invalidos", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If result = MessageBoxResult.Yes Then
                    ' Generation runs on the calling thread, unlike the period query above, which
                    ' runs on a worker task.
                    Dim Result2 = ApiNomina.GenerarPeriodosAño(Parametros.FechaTrabajo.Year)
                    If Result2.Resultado = ApiEstado.OK Then
                        Await CargarPeriodos()
                    Else
                        PeldenixMensaje.Mostrar(Result2.DetalleTexto, "Error generando periodos", MessageBoxButton.OK, MessageBoxImage.Error)
                        PeldenixVentana.Cerrar(Nothing, Me)
                    End If
                Else
                    PeldenixVentana.Cerrar(Nothing, Me)
                End If

            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Resultado.DetalleTexto, "Error Consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub ChkVerInactivos_Changed(sender As Object, e As RoutedEventArgs)
        ' Reloads from the server rather than refiltering locally, because GetPeriodoConEmpleados
        ' receives the inactive flag. Changes made before loading finishes, or with no period
        ' selected, are ignored.
        If cargoForm AndAlso PeriodoActual IsNot Nothing Then Await CargarPeriodosEmpleados(PeriodoActual.Id)
    End Sub

    ''' <summary>
    ''' The Integer parameter is the period Id and shadows the PeriodoActual field. The steps are
    ''' fetch, FiltarListaEmpleados, AplanarTramos and bind, and that order matters because the
    ''' filter expects unflattened employees. On an API error the previous list and grid stay as
    ''' they were. It always returns True.
    ''' </summary>
    Public Async Function CargarPeriodosEmpleados(periodoActual As Integer) As Task(Of Boolean)

        PeldenixCargando.SetCargando(Me, "Cargando Periodos con Empleados...")
        ' The checkbox is read on the UI thread before the worker task starts. A missing checkbox
        ' means inactive employees are not requested.
        Dim verInactivos = If(chkVerInactivos IsNot Nothing, chkVerInactivos.IsChecked, False)
        Dim resultado As (Resultado As ApiResponse, PeriodoEmpleados As NominaPeriodo) = Await Task.Run(Function() ApiNomina.GetPeriodoConEmpleados(periodoActual, verInactivos))
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado.Resultado = ApiEstado.OK Then
            listaEmpleadosPeriodo = Nothing

            listaEmpleadosPeriodo = resultado.PeriodoEmpleados.ListaEmpleados
            FiltarListaEmpleados()
            listaEmpleadosPeriodo = AplanarTramos(listaEmpleadosPeriodo)

            If Me.listaEmpleadosPeriodo.Count > 0 Then
                ' The grid is cleared before the new list is assigned, so it receives a fresh
                ' binding. An empty result leaves the grid with no data source.
                gridNomina.Datos = Nothing
                gridNomina.Datos = Me.listaEmpleadosPeriodo
            Else
                gridNomina.Datos = Nothing
            End If

        Else
            PeldenixMensaje.Mostrar(resultado.Resultado.DetalleTexto, "Error Consultando Periodos con Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves a newly built liquidation, then reloads the grid and shows a notification. It needs
    ''' PeriodoActual for the reload and returns True whether or not the save succeeded.
    ''' </summary>
    Public Async Function GenerarLiquidacion(liquidacionActual As NominaLiquidacion) As Task(Of Boolean)

        PeldenixCargando.SetCargando(Me, "Guardando Liquidacion Empleado...")
        Dim resultadoLiquidacion As ApiResponse = Await Task.Run(Function() ApiNomina.SetLiquidacion(liquidacionActual))
        PeldenixCargando.RemoveCargando(Me)

        If resultadoLiquidacion.Resultado = ApiEstado.OK Then
            Await CargarPeriodosEmpleados(PeriodoActual.Id)
            PeldenixNotificacion.Mostrar("Liquidacion Generada Correctamente", "Notificacion de SAMIT", 3, Nothing, Brushes.Green)
        Else
            PeldenixMensaje.Mostrar(resultadoLiquidacion.DetalleTexto, "Error Guardando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps PeriodoActual in step with the combo and reloads the employees of the chosen period.
    ''' Clearing the selection only sets PeriodoActual to Nothing and leaves the grid as it was.
    ''' </summary>
    Private Async Sub TxbPeriodo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim Periodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If Not IsNothing(Periodo) Then
            PeriodoActual = Periodo
            Await CargarPeriodosEmpleados(PeriodoActual.Id)
        Else
            PeriodoActual = Nothing

        End If
    End Sub

    ''' <summary>
    ''' A row without a liquidation gets a new one with the current period Id, the employee's
    ''' Identificacion and FechaContrato as FechaIngreso, saved through GenerarLiquidacion. A row
    ''' that already has one is recalculated without a success notification. Exceptions, including
    ''' those raised with no period selected, are shown in a message box.
    ''' </summary>
    Private Async Sub BtnLiquidacion_Click(sender As Object, e As RoutedEventArgs)

        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)

        Try
            If IsNothing(empleadoSeleccionado.LiquidacionActual) Then
                Dim Liquidacion As New NominaLiquidacion
                Liquidacion.Periodo = PeriodoActual.Id
                Liquidacion.Empleado = empleadoSeleccionado.Identificacion
                Liquidacion.FechaIngreso = empleadoSeleccionado.FechaContrato
                Await GenerarLiquidacion(Liquidacion)
            Else
                Await CalcularNomina(empleadoSeleccionado.LiquidacionActual, False)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Liquidando Empleado", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the API reports OK, and on success it reloads the grid first.
    ''' mostrarMensaje hides only the success notification; errors are always shown. The send flows
    ''' use the return value as a gate.
    ''' </summary>
    Public Async Function CalcularNomina(liquidacionActual As NominaLiquidacion, Optional mostrarMensaje As Boolean = True) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Calculando Liquidacion Empleado...")
        Dim resultadoCalculo As ApiResponse = Await Task.Run(Function() ApiNomina.CalcularNomina(liquidacionActual))
        PeldenixCargando.RemoveCargando(Me)

        If resultadoCalculo.Resultado = ApiEstado.OK Then
            Await CargarPeriodosEmpleados(PeriodoActual.Id)
            If mostrarMensaje Then PeldenixNotificacion.Mostrar("Liquidacion Calculada Correctamente", "Notificacion de SAMIT", 3, Nothing, Brushes.Green)
        Else
            PeldenixMensaje.Mostrar(resultadoCalculo.DetalleTexto, "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return resultadoCalculo.Resultado = ApiEstado.OK
    End Function

    ''' <summary>
    ''' Wraps the send call with the loading indicator and returns the response unchanged, so
    ''' callers decide how to report it.
    ''' </summary>
    Public Async Function EnviarNominaElectronica(liquidacionActual As NominaLiquidacion) As Task(Of ApiResponse)

        PeldenixCargando.SetCargando(Me, "Enviando Nomina...")
        Dim resultadoLiquidacion As ApiResponse = Await Task.Run(Function() ApiNomina.EnviarNominaElectronica(liquidacionActual.Id))
        PeldenixCargando.RemoveCargando(Me)

        Return resultadoLiquidacion
    End Function
    ''' <summary>
    ''' Same wrapper around the electronic payroll deletion. Callers handle the outcome.
    ''' </summary>
    Public Async Function EliminarNominaEnviada(liquidacionActual As NominaLiquidacion) As Task(Of ApiResponse)

        PeldenixCargando.SetCargando(Me, "Eliminando Nomina Empleado...")
        Dim resultadoLiquidacion As ApiResponse = Await Task.Run(Function() ApiNomina.EliminarNominaElectronica(liquidacionActual.Id))
        PeldenixCargando.RemoveCargando(Me)

        Return resultadoLiquidacion
    End Function
    ''' <summary>
    ''' Refuses rows already ENVIADA, asks for confirmation, recalculates, and only then sends. The
    ''' send uses the Id of the liquidation held by the row captured before CalcularNomina reloaded
    ''' the grid.
    ''' </summary>
    Private Async Sub BtnEnviarNomina_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If Not IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            If empleadoSeleccionado.LiquidacionActual.EstadoDian = "ENVIADA" Then
                PeldenixMensaje.Mostrar("La nomina ya fue enviada anteriormente", "Mensaje Samit")
                Exit Sub
            End If

            If PeldenixMensaje.Mostrar("Desea Enviar la Nomina Electronica?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

                ' The liquidation is recalculated before sending so the electronic document
                ' reflects the latest novelties. CalcularNomina reports its own errors and reloads
                ' the grid; when the recalculation fails nothing is sent.
                If Not Await CalcularNomina(empleadoSeleccionado.LiquidacionActual, False) Then Exit Sub

                ' Hago llamado a la API
                Dim ResultadoAPI As ApiResponse = Await EnviarNominaElectronica(empleadoSeleccionado.LiquidacionActual)

                If ResultadoAPI.Resultado = ApiEstado.OK Then
                    PeldenixNotificacion.Mostrar("Nomina Enviada Correctamente", "Notificacion de SAMIT")
                    Await CargarPeriodosEmpleados(PeriodoActual.Id)
                Else
                    PeldenixMensaje.Mostrar(ResultadoAPI.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    ' On failure the raw response object is saved to the per-employee error file
                    ' along with the on-screen message.
                    CrearErrorNominaTxt(empleadoSeleccionado, ResultadoAPI.ObjetoRes)
                End If

            End If
        Else
            PeldenixMensaje.Mostrar("El empleado no tiene la liquidacion registrada.", "Mensaje Samit")
        End If
    End Sub

    ''' <summary>
    ''' Deletion applies only to liquidations in ENVIADA state and runs without a confirmation
    ''' prompt. On success the grid is reloaded so the row shows its new state.
    ''' </summary>
    Private Async Sub BtnEliminarNomina_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSeleccionado As NominaEmpleado = CType(CType(sender, Button).Tag, NominaEmpleado)
        Dim periodoSeleccionado As NominaPeriodo = CType(txbPeriodo.SelectedItem, NominaPeriodo)

        If Not IsNothing(empleadoSeleccionado.LiquidacionActual) Then
            If empleadoSeleccionado.LiquidacionActual.EstadoDian = "ENVIADA" Then
                ' Hago llamado a la API
                Dim ResultadoAPI As ApiResponse = Await EliminarNominaEnviada(empleadoSeleccionado.LiquidacionActual)

                If ResultadoAPI.Resultado = ApiEstado.OK Then
                    PeldenixNotificacion.Mostrar("Nomina Eliminada Correctamente", "Notificacion de SAMIT")
                    Await CargarPeriodosEmpleados(PeriodoActual.Id)
                Else
                    PeldenixMensaje.Mostrar(ResultadoAPI.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("Solo se puede eliminar la nomina si ya fue enviada", "Mensaje Samit")
            End If
        Else
            PeldenixMensaje.Mostrar("El empleado no tiene la liquidacion registrada.", "Mensaje Samit")
        End If
    End Sub

    ''' <summary>
    ''' Sends every pending row of listaEmpleadosPeriodo, whatever the grid filter shows. Each row
    ''' is recalculated first, and errors are collected instead of stopping the loop. Rows without a
    ''' liquidation are skipped and not reported, so the all-sent message can appear even when some
    ''' rows had nothing to send.
    ''' </summary>
    Private Async Sub btnEnviarNominaMultiple_Click(sender As Object, e As RoutedEventArgs)
        Try
            If PeldenixMensaje.Mostrar("Esta seguro de enviar toda la nomina?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim Lista As New List(Of String)
                Dim Mensjae As String = ""
                ' The query is bound to the list object current at this point. The reloads
                ' triggered by CalcularNomina assign a new list to the field, but the loop keeps
                ' walking the original rows.
                Dim ListaPendientes = listaEmpleadosPeriodo.Where(Function(n) n.EstadoDian <> "ENVIADA")

                If ListaPendientes.Count > 0 Then
                    For Each Empleado As NominaEmpleado In ListaPendientes
                        ' Hago llamado a la API
                        If Not IsNothing(Empleado.LiquidacionActual) AndAlso Empleado.LiquidacionActual.EstadoDian <> "ENVIADA" Then
                            ' Each successful recalculation also reloads the grid from the server,
                            ' so N pending rows trigger N reloads plus the final one below.
                            If Not Await CalcularNomina(Empleado.LiquidacionActual, False) Then
                                Lista.Add($"Error liquidacion Empleado {Empleado.Identificacion}: no se pudo recalcular, no se envio")
                                Continue For
                            End If
                            Dim ResultadoAPI As ApiResponse = Await EnviarNominaElectronica(Empleado.LiquidacionActual)

                            If ResultadoAPI.Resultado <> ApiEstado.OK Then
                                Lista.Add($"Error liquidacion Empleado {Empleado.Identificacion}: {ResultadoAPI.DetalleTexto}")
                                CrearErrorNominaTxt(Empleado, ResultadoAPI.ObjetoRes)
                            End If
                        End If
                    Next

                    For Each item As String In Lista
                        ' Joins the collected errors with CR LF line breaks into one message.
                        Mensjae &= $" {item} {Chr(13) + Chr(10)}"
                    Next

                    If Not String.IsNullOrWhiteSpace(Mensjae) Then
                        PeldenixMensaje.Mostrar(Mensjae, "Mensaje")
                    Else
                        PeldenixMensaje.Mostrar("Todas las nominas fueron enviadas correctamente", "Mensaje")
                    End If

                    Await CargarPeriodosEmpleados(PeriodoActual.Id)
                Else
                    PeldenixMensaje.Mostrar("No hay Nominas para enviar", "Error")
                End If

            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error")
        End Try
    End Sub

    Private Async Sub btnRecargar_Click(sender As Object, e As RoutedEventArgs)
        ' Reloads only when a period with a positive Id is selected.
        If Not IsNothing(Me.PeriodoActual) AndAlso Me.PeriodoActual.Id > 0 Then
            Await CargarPeriodosEmpleados(Me.PeriodoActual.Id)
        Else
            PeldenixMensaje.Mostrar("No ha seleccionado ningun periodo")
        End If
    End Sub

    ''' <summary>
    ''' Setup order matters: the menu tag comes first because the grid and its conditions read
    ''' Parametro, and the columns come before the conditions. Periods and offices load under one
    ''' indicator whose text is changed between steps. Setting cargoForm last keeps change events
    ''' raised during setup from reloading or filtering.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        MenuActual = Helpers.GetTagPeldenixMenu(Me)
        CargarImagenesFormulario()
        CrearGrillaNomina()
        CrearCondicionesGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando Periodos...")
        Await CargarPeriodos()

        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        ' Office 0 means no office filter in FiltarListaEmpleados.
        txbOficina.ValordelControl = 0
        cargoForm = True
    End Sub
    ''' <summary>
    ''' Only ActualizarNominaNovedades is handled, and it reloads the current period's employees
    ''' when one is selected. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarNominaNovedades
                If Not IsNothing(PeriodoActual) Then
                    Await CargarPeriodosEmpleados(PeriodoActual.Id)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns the first document of the query result, or Nothing when the list is empty or the API
    ''' fails. On failure the error is shown here, before the return.
    ''' </summary>
    Private Async Function ConsultarDocumento(secuencial As Integer, Optional traerMovimientos As Boolean = False) As Task(Of Documento)
        Dim documento As Documento = Nothing

        Dim Resultado As (Resultado As ApiResponse, ListaDocumentos As List(Of DocumentoContabilidadConsulta)) = Await Task.Run(Function() ApiContabilidad.GetDocumento(secuencial,
                                                                                                                         traerMovimientos))

        If Resultado.Resultado.Resultado = ApiEstado.OK Then
            documento = Resultado.ListaDocumentos.FirstOrDefault()
        Else
            PeldenixMensaje.Mostrar(Resultado.Resultado.DetalleTexto(), "Error consultando documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return documento
    End Function

    ''' <summary>
    ''' Fills the office selector that FiltarListaEmpleados reads. Errors are shown, and the
    ''' function returns True in every case.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim resultado As (Resultado As ApiResponse, ListaOficinas As List(Of Oficina)) = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, True))

        If resultado.Resultado.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resultado.ListaOficinas
        Else
            PeldenixMensaje.Mostrar(resultado.Resultado.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region
End Class
