' Manages which budget catalog accounts are assigned to the working year's annual plan, using two
' grids. The left grid shows the catalog for the budget type chosen in the combo. The right grid
' shows the accounts already in the plan. Ticking catalog rows also ticks their ancestors, which
' are found through dotted code prefixes; assigning inserts copies into the plan list in sorted
' order and saves them through ApiPresupuesto. Ticked plan rows can be unassigned, after which the
' catalog is reloaded. Both grids share ListaCatalogo and ListaCatalogoPlanAnual, and each catalog
' row's Guardado flag is recomputed by matching codes against the plan list whenever either list
' loads.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Animation
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports GarroRa
Imports AlbeNor
Public Class frmCatalogoPresupuesto

    ''' <summary>
    ''' Catalog for the selected budget type and data source of gridPlanCuentas; it is replaced with
    ''' a new list on every type change and after unassigning, so any reference held to the old
    ''' instance stops matching the grid.
    ''' </summary>
    Private ListaCatalogo As New List(Of ResPtoCtas)
    ''' <summary>
    ''' Bound once to gridPlanAnual and then changed in place (Clear, Add, Insert, Remove) rather
    ''' than replaced, so the grid keeps the same instance and only needs RefrescarDatos after each
    ''' change.
    ''' </summary>
    Private ListaCatalogoPlanAnual As New List(Of ResPtoCtas)

    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded so later Loaded events skip rebuilding the
    ''' grids and reloading data.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnAgregarAuxiliares.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        btnImportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Runs on load and again on every budget type change, each time assigning a fresh column list
    ''' to the catalog grid and adding its three row formats.
    ''' </summary>
    Private Sub CrearGrillaCatalogoCuentas()

        Dim listaColumnas = New ListaColumnaGrilla

        ' Checkbox bound to Seleccion; gridPlanCuentas_SeleccionaItem decides whether a click may
        ' tick or untick the row.
        listaColumnas.Add(
           New ColumnaGrilla With {
               .Dato = "Seleccion",
               .Titulo = $"{ChrW(&H3164)}",
               .TipoDato = TipoDatoGrilla.Booleano,
               .Ancho = 30,
               .Editable = True,
               .AlineacionHeader = HorizontalAlignment.Center
           })

        listaColumnas.Add(
            New ColumnaGrilla With {
                .Dato = "CodCtaPto",
                .Titulo = "Código",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .PlantillaTooltip = Resources.Item("PlantillaTooltip")
            }
        )

        listaColumnas.Add(
            New ColumnaGrilla With {
                .Dato = "NombreTipoCatPT",
                .Titulo = "Entidad",
                .Visible = False,
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 110,
                .AlineacionHeader = HorizontalAlignment.Center
            }
        )

        listaColumnas.Add(New ColumnaGrilla With {
            .Dato = "NomCtaPto",
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True,
            .AlineacionHeader = HorizontalAlignment.Center,
            .PlantillaTooltip = Resources.Item("PlantillaTooltip")
        })

        ' Hidden, but the formatAsignados row rule below keys on this field.
        listaColumnas.Add(
            New ColumnaGrilla With {
                .Dato = "Guardado",
                .Titulo = "Guardado",
                .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True,
                .Visible = False,
                .AlineacionHeader = HorizontalAlignment.Center,
                .PlantillaTooltip = Resources.Item("PlantillaTooltip")
            }
        )

        ' Kept visible but one pixel wide, so the value is in the grid while taking almost no
        ' space.
        listaColumnas.Add(
            New ColumnaGrilla With {
                .Dato = "TextoBusqueda",
                .Titulo = ".",
                .TipoDato = TipoDatoGrilla.Texto,
                .Visible = True,
                .Ancho = 1,
                .AlineacionHeader = HorizontalAlignment.Center
            }
        )

        ' The three rules can match the same row: ticked rows get a WhiteSmoke background, rows
        ' already in the plan (Guardado) get a light blue background, and TipoCtaPto "C" rows are
        ' bold.
        Dim formatMarcados As New FormatCondition
        With formatMarcados
            .ApplyToRow = True
            .FieldName = "Seleccion"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = True
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = System.Windows.Media.Brushes.WhiteSmoke}
        End With

        Dim formatAsignados As New FormatCondition
        With formatAsignados
            .ApplyToRow = True
            .FieldName = "Guardado"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = True
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
                .Background = New System.Windows.Media.BrushConverter().ConvertFromString("#CFEEFF")
            }
        End With

        Dim formatEsCuenta As New FormatCondition
        With formatEsCuenta
            .ApplyToRow = True
            .FieldName = "TipoCtaPto"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = "C"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = System.Windows.FontWeights.Bold}
        End With

        gridPlanCuentas.Columnas = listaColumnas
        gridPlanCuentas.FormatoCondiciones.Add(formatMarcados)
        gridPlanCuentas.FormatoCondiciones.Add(formatAsignados)
        gridPlanCuentas.FormatoCondiciones.Add(formatEsCuenta)

    End Sub

    ''' <summary>
    ''' Unlike the catalog grid, this one leaves Seleccion and TextoBusqueda out of exports, has no
    ''' Guardado rule, and adds a context menu whose two actions both work on
    ''' gridPlanAnual.ItemSeleccionado.
    ''' </summary>
    Private Sub CrearGrillaPlanAnual()

        Dim listaColumnas = New ListaColumnaGrilla

        listaColumnas.Add(
         New ColumnaGrilla With {
             .Dato = "Seleccion",
            .VisibleExporta = False,
            .VisibleExcel = False,
             .Titulo = $"{ChrW(&H3164)}",
             .TipoDato = TipoDatoGrilla.Booleano,
             .Ancho = 30,
             .AlineacionHeader = HorizontalAlignment.Center,
             .Editable = True
         })


        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "CodCtaPto",
                          .Titulo = "Código",
                          .PlantillaTooltip = Resources.Item("PlantillaTooltip")
                      })

        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "NombreTipoCatPT",
                          .Titulo = "Entidad",
                          .VisibleExcel = False,
                          .TipoDato = TipoDatoGrilla.Texto,
                          .Ancho = 110,
                          .AlineacionHeader = HorizontalAlignment.Center,
                          .Visible = False
                      })

        listaColumnas.Add(
            New ColumnaGrilla With {
                .Dato = "NomCtaPto",
                .Titulo = "Nombre",
                .AutoAncho = True,
                .PlantillaTooltip = Resources.Item("PlantillaTooltip")
            }
        )

        listaColumnas.Add(
          New ColumnaGrilla With {
              .Dato = "TextoBusqueda",
             .VisibleExporta = False,
             .VisibleExcel = False,
              .Titulo = $".",
              .TipoDato = TipoDatoGrilla.Texto,
              .Visible = True,
              .Ancho = 1,
              .AlineacionHeader = HorizontalAlignment.Center
          }
        )


        Dim formatEsCuenta As New FormatCondition
        With formatEsCuenta
            .ApplyToRow = True
            .FieldName = "TipoCtaPto"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = "C"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = System.Windows.FontWeights.Bold}
        End With


        ' Shares AgregarAxuliar with the toolbar button, so both paths apply the same guards.
        Dim MenuAgregarAuxiliar As New DevExpress.Xpf.Bars.BarButtonItem
        MenuAgregarAuxiliar.Content = "Agregar Auxiliar"
        MenuAgregarAuxiliar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        AddHandler MenuAgregarAuxiliar.ItemClick, AddressOf MenuAgregarAuxiliar_ItemClick

        Dim MenuEditarCuenta As New DevExpress.Xpf.Bars.BarButtonItem
        MenuEditarCuenta.Content = "Editar Cuenta"
        MenuEditarCuenta.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        AddHandler MenuEditarCuenta.ItemClick, AddressOf MenuEditarCuenta_ItemClick


        gridPlanAnual.Columnas = listaColumnas
        gridPlanAnual.FormatoCondiciones.Add(formatEsCuenta)
        gridPlanAnual.AccionesMenu.Add(MenuAgregarAuxiliar)
        gridPlanAnual.AccionesMenu.Add(MenuEditarCuenta)

    End Sub

    ''' <summary>
    ''' Sets Guardado on each catalog row to whether any plan row has the same CodCtaPto, matching
    ''' on code only and not on CodTipoCatPT. When either list is empty nothing is recomputed, so
    ''' Guardado keeps whatever value the rows arrived with. Both loaders call it, so whichever
    ''' finishes second sees both lists.
    ''' </summary>
    Private Sub MarcarCuentasCatalogoAsignadas()
        If Not IsNothing(ListaCatalogo) AndAlso ListaCatalogo.Count > 0 AndAlso ListaCatalogoPlanAnual.Count > 0 Then
            For Each cuenta In ListaCatalogo
                Dim existeEnPlanAnual = ListaCatalogoPlanAnual.Any(Function(x) x.CodCtaPto = cuenta.CodCtaPto)
                cuenta.Guardado = existeEnPlanAnual
            Next
            gridPlanCuentas.Datos = ListaCatalogo
            gridPlanCuentas.RefrescarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Rows already in the plan (Guardado) are locked, and TipoCtaPto "A" rows are rejected.
    ''' Ticking a row also ticks all its ancestors. Unticking needs confirmation and then also
    ''' unticks ancestors that have no other ticked descendant.
    ''' </summary>
    Private Sub gridPlanCuentas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim CuentaSeleccionada = CType(gridPlanCuentas.ItemSeleccionado, ResPtoCtas)
        If CuentaSeleccionada Is Nothing OrElse CuentaSeleccionada.Guardado Then
            Exit Sub
        End If
        If CuentaSeleccionada.TipoCtaPto <> "A" Then
            If CuentaSeleccionada.Seleccion = True Then
                If PeldenixMensaje.Mostrar("¿Está seguro que desea desmarcar la cuenta seleccionada?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Warning) = MessageBoxResult.Yes Then
                    DesmarcarCuentaConPadres(CuentaSeleccionada, ListaCatalogo)
                    gridPlanCuentas.RefrescarDatos()
                End If
            Else
                CuentaSeleccionada.Seleccion = True
                MarcarPadres(CuentaSeleccionada, ListaCatalogo)
                gridPlanCuentas.RefrescarDatos()
            End If
        Else
            PeldenixMensaje.Mostrar("La cuenta no es de Movimiento", "Advertencia", MessageBoxButton.OK)
        End If
    End Sub


    ''' <summary>
    ''' Keeps the plan list ordered by CodTipoCatPT and then by ordinal CodCtaPto, skipping a row
    ''' whose code and type are already present. Example: with 1/"2.1" and 1/"2.3" in the list,
    ''' inserting 1/"2.2" stops the scan at "2.3" and inserts at index 1. Ordinal comparison puts
    ''' "2.10" before "2.2". The result is only ordered if the list was already ordered.
    ''' </summary>
    Private Sub InsertarEnOrdenJerarquico(cuenta As ResPtoCtas)
        If Not ListaCatalogoPlanAnual.Any(Function(x) x.CodCtaPto = cuenta.CodCtaPto AndAlso x.CodTipoCatPT = cuenta.CodTipoCatPT) Then
            Dim index As Integer = 0
            While index < ListaCatalogoPlanAnual.Count
                Dim actual = ListaCatalogoPlanAnual(index)
                If actual.CodTipoCatPT > cuenta.CodTipoCatPT OrElse
               (actual.CodTipoCatPT = cuenta.CodTipoCatPT AndAlso
                String.Compare(actual.CodCtaPto, cuenta.CodCtaPto, StringComparison.Ordinal) > 0) Then
                    Exit While
                End If
                index += 1
            End While
            ListaCatalogoPlanAnual.Insert(index, cuenta)
        End If
    End Sub

    Private Function ObtenerPadresLista(cuenta As ResPtoCtas, lista As List(Of ResPtoCtas)) As List(Of ResPtoCtas)
        Dim padres As New List(Of ResPtoCtas)
        Dim codigo = cuenta.CodCtaPto
        While codigo.Contains(".")
            codigo = codigo.Substring(0, codigo.LastIndexOf("."))
            Dim padre = lista.FirstOrDefault(Function(c) c.CodCtaPto = codigo AndAlso c.CodTipoCatPT = cuenta.CodTipoCatPT)
            If padre IsNot Nothing Then
                padres.Add(padre)
            End If
        End While
        Return padres
    End Function

    ''' <summary>
    ''' The trailing dot in the prefix stops "2.1" from matching "2.10". Descendants at any depth
    ''' count, not only direct children, as long as their NivelCtaPto is deeper.
    ''' </summary>
    Private Function PadreTieneHijosSeleccionados(padre As ResPtoCtas, lista As List(Of ResPtoCtas)) As Boolean
        Dim prefijo = padre.CodCtaPto & "."
        Return lista.Any(Function(c) c.CodTipoCatPT = padre.CodTipoCatPT AndAlso
                                 c.CodCtaPto.StartsWith(prefijo) AndAlso
                                 c.NivelCtaPto > padre.NivelCtaPto AndAlso
                                 c.Seleccion = True)
    End Function

    ''' <summary>
    ''' The account is unticked first so it doesn't count as its own ticked descendant. Ancestors
    ''' are processed nearest first, so a parent that has just been cleared no longer keeps the
    ''' grandparent ticked. Example: unticking "2.1.3" while "2.1.5" is still ticked leaves "2.1"
    ''' ticked, and so "2" stays ticked too.
    ''' </summary>
    Private Sub DesmarcarCuentaConPadres(cuenta As ResPtoCtas, lista As List(Of ResPtoCtas))
        cuenta.Seleccion = False
        Dim ListaPadres = ObtenerPadresLista(cuenta, lista)
        For Each padre In ListaPadres
            If Not PadreTieneHijosSeleccionados(padre, lista) Then
                padre.Seleccion = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ticks every ancestor found, with no check on its other children.
    ''' </summary>
    Private Sub MarcarPadres(cuenta As ResPtoCtas, lista As List(Of ResPtoCtas))
        Dim ListaPadres = ObtenerPadresLista(cuenta, lista)
        For Each padre In ListaPadres
            padre.Seleccion = True
        Next
    End Sub

    ''' <summary>
    ''' Needs a budget type chosen before anything else. Unlike the catalog handler, ticking here
    ''' does not tick ancestors, though unticking still clears ancestors left with no ticked
    ''' descendants.
    ''' </summary>
    Private Sub gridPlanAnual_SeleccionaItem(sender As Object, e As EventArgs)
        If cbxTipoPresupuesto.SelectedIndex = -1 Then
            PeldenixMensaje.Mostrar("Debe seleccionar el tipo de presupuesto", "Advertencia", MessageBoxButton.OK)
            Exit Sub
        End If
        Dim CuentaSeleccionada = CType(gridPlanAnual.ItemSeleccionado, ResPtoCtas)
        If CuentaSeleccionada.TipoCtaPto <> "A" Then
            If CuentaSeleccionada.Seleccion = True Then
                If PeldenixMensaje.Mostrar("¿Está seguro que desea desmarcar la cuenta seleccionada?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Warning) = MessageBoxResult.Yes Then
                    DesmarcarCuentaConPadres(CuentaSeleccionada, ListaCatalogoPlanAnual)
                    gridPlanAnual.RefrescarDatos()
                End If
            Else
                CuentaSeleccionada.Seleccion = True
                gridPlanAnual.RefrescarDatos()
            End If
        Else
            PeldenixMensaje.Mostrar("La cuenta no es de Movimiento", "Advertencia", MessageBoxButton.OK)
        End If
    End Sub


    Private Function ObtenerHijosDirectos(cuenta As ResPtoCtas, lista As List(Of ResPtoCtas)) As List(Of ResPtoCtas)

        'calcula que hijosdirectos
        Dim lenParent = cuenta.CodCtaPto.Count(Function(ch) ch = "."c)

        Return lista.Where(Function(c)
                               If c.CodCtaPto.StartsWith(cuenta.CodCtaPto & ".") Then
                                   Dim lenChild = c.CodCtaPto.Count(Function(ch) ch = "."c)
                                   Return lenChild = lenParent + 1 AndAlso c.CodTipoCatPT = cuenta.CodTipoCatPT
                               End If
                               Return False
                           End Function
                           ).ToList()
    End Function

    ''' <summary>
    ''' Returns the ticked plan rows plus any ancestors whose direct children are all ticked, and
    ''' changes those ancestors' Seleccion as a side effect. When nothing is ticked it shows a
    ''' message and returns the empty list, which the caller takes as the signal to stop.
    ''' </summary>
    Private Function ValidarSeleccionAgrupada(listaAnual As List(Of ResPtoCtas)) As List(Of ResPtoCtas)

        'listado de cuentas seleecionadas
        Dim cuentasSeleccionadas = listaAnual.Where(Function(c) c.Seleccion = True).ToList
        If cuentasSeleccionadas.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay cuentas seleccionadas para devolver.", "Desasignación", MessageBoxButton.OK, MessageBoxImage.Information)
            Return cuentasSeleccionadas
        End If

        'verifica hijos directos por cada padre
        Dim nuevaSeleccion As New List(Of ResPtoCtas)(cuentasSeleccionadas)

        ' Only the ticked row with the longest code is walked upward; on ties the first in list
        ' order wins.
        Dim CuentaPadre = cuentasSeleccionadas.OrderByDescending(
                Function(c)
                    Return c.CodCtaPto.Length
                End Function
                ).First

        Dim codigoPadre = CuentaPadre.CodCtaPto
        ' Example: with "2.1.3" and "2.1.4" ticked and those two as the only direct children of
        ' "2.1", "2.1" is ticked and added. Then "2" has "2.2" unticked, so "2" is unticked and
        ' the walk stops. Ancestors missing from the list are passed over without stopping the
        ' walk.
        While codigoPadre.Contains(".")
            codigoPadre = codigoPadre.Substring(0, codigoPadre.LastIndexOf("."c))
            Dim cuentaPadreLista = listaAnual.FirstOrDefault(Function(c) c.CodCtaPto = codigoPadre AndAlso c.CodTipoCatPT = CuentaPadre.CodTipoCatPT)
            If cuentaPadreLista IsNot Nothing Then
                Dim hijosDirectos = ObtenerHijosDirectos(cuentaPadreLista, listaAnual)
                If hijosDirectos.Any(Function(h) Not h.Seleccion) Then
                    'no todos los hijos directos están seleccionados
                    cuentaPadreLista.Seleccion = False
                    Exit While
                Else
                    'todos los hijos directos están seleccionados
                    cuentaPadreLista.Seleccion = True
                    nuevaSeleccion.Add(cuentaPadreLista)
                End If
            End If
        End While

        Return nuevaSeleccion
    End Function


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Plan Anual"

    ''' <summary>
    ''' Filled by CargarCuentas on load, refresh and import with every account returned by
    ''' GetCuentas.
    ''' </summary>
    Private ListaResPtoCtas As New List(Of ResPtoCtas)

    ''' <summary>
    ''' True if any plan row lies anywhere below the given code, at any depth and for any
    ''' CodTipoCatPT; the trailing dot keeps "2.1" from matching "2.10".
    ''' </summary>
    Private Function TieneAuxiliaresCuenta(codigoCuenta As String) As Boolean

        'valida por la existencia de cuentas con el prefijo del codigo de cuenta
        Return (
            IsNothing(ListaCatalogoPlanAnual) = False AndAlso
            ListaCatalogoPlanAnual.Any(Function(c) c.CodCtaPto.StartsWith(codigoCuenta & ".")))

    End Function

#End Region

    ''' <summary>
    ''' Only rows flagged EsAuxiliar reach the edit dialog.
    ''' </summary>
    Private Async Sub MenuEditarCuenta_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim CuentaSeleccionada = CType(gridPlanAnual.ItemSeleccionado, ResPtoCtas)
        If IsNothing(CuentaSeleccionada) Then
            Exit Sub
        End If
        If Not CuentaSeleccionada.EsAuxiliar Then
            PeldenixMensaje.Mostrar("Solo las cuentas auxiliares pueden ser editadas", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Await EditarCuenta(CuentaSeleccionada)
    End Sub

    Private Async Sub MenuAgregarAuxiliar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Await AgregarAxuliar()
    End Sub

    ''' <summary>
    ''' Copies selected fields from each server row into a new ResPtoCtas with Seleccion cleared, so
    ''' ticks are lost on every reload. The shared list is refilled in place only when the server
    ''' returns rows; an empty result keeps the previous contents. Guardado is then recomputed on
    ''' the catalog. The function returns True even on error, so callers only await it.
    ''' </summary>
    Private Async Function CargarCuentasPlanAnual() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(False, False))
        Dim listaCuentas As New List(Of ResPtoCtas)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2.Count > 0 Then
                For Each cuenta In resultado.Item2
                    Dim nuevaCuenta As New ResPtoCtas With {
                        .CodResPto = cuenta.CodResPto,
                        .CodCtaPto = cuenta.CodCtaPto,
                        .CodTipoCatPT = CByte(cuenta.CodTipoCatPT),
                        .CodTipoPT = cuenta.CodTipoPT,
                        .NivelCtaPto = cuenta.NivelCtaPto,
                        .NomCtaPto = cuenta.NomCtaPto,
                        .TipoCtaPto = cuenta.TipoCtaPto,
                        .EsAuxiliar = cuenta.EsAuxiliar,
                        .Seleccion = False
                    }
                    listaCuentas.Add(nuevaCuenta)
                Next
                ListaCatalogoPlanAnual.Clear()
                For Each cuenta In listaCuentas
                    ListaCatalogoPlanAnual.Add(cuenta)
                Next
            End If
            gridPlanAnual.Datos = ListaCatalogoPlanAnual
            gridPlanAnual.RefrescarDatos()
            MarcarCuentasCatalogoAsignadas()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando las cuentas del plan anual", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On a non-empty result, replaces ListaCatalogo with a new list, sets the grid title and
    ''' recomputes Guardado. An empty result leaves the grid as the caller left it, which is cleared
    ''' in both callers. Returns True whatever the outcome.
    ''' </summary>
    Private Async Function CargarCuentasResPto(tipoPresupuesto As Byte) As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentasResPto(tipoPresupuesto))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2.CuentasPresupuestales.Count > 0 Then
                ListaCatalogo = New List(Of ResPtoCtas)(resultado.Item2.CuentasPresupuestales)
                gridPlanCuentas.Datos = ListaCatalogo
                gridPlanCuentas.Titulo = $"Catálogo Presupuestal - {resultado.Item2.TituloResolucion}"
                MarcarCuentasCatalogoAsignadas()
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando el catalogo de cuentas CCPET", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears the list and the grid before loading, so an empty or failed load leaves an empty grid
    ''' rather than the previous type's accounts.
    ''' </summary>
    Private Async Sub cbxTipoPresupuesto_ComboSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        CrearGrillaCatalogoCuentas()
        ListaCatalogo = New List(Of ResPtoCtas)
        gridPlanCuentas.Datos = Nothing
        If Not IsNothing(cbxTipoPresupuesto.ValordelControl) Then
            Await CargarCuentasResPto(CByte(cbxTipoPresupuesto.ValordelControl))
        End If
    End Sub

    ''' <summary>
    ''' Ticked ancestors are sent too, since ticking a catalog row ticks its ancestors. Each row is
    ''' unticked and marked Guardado, a copy is inserted into the plan list, and a CuentaPto is
    ''' built with CodTipoCatPT as text.
    ''' </summary>
    Private Async Sub btnAsignar_Click(sender As Object, e As RoutedEventArgs)
        Dim cuentasSeleccionadas = ListaCatalogo.Where(Function(c) c.Seleccion = True).ToList
        If cuentasSeleccionadas.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay cuentas seleccionadas.", "Asignación", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        Dim listaCuentasPto As New List(Of CuentaPto)
        For Each cuenta In cuentasSeleccionadas
            cuenta.Seleccion = False
            cuenta.Guardado = True
            Dim nuevaCuenta As New ResPtoCtas With {
                .CodResPto = cuenta.CodResPto,
                .CodTipoPT = cuenta.CodTipoPT,
                .CodTipoCatPT = cuenta.CodTipoCatPT,
                .CodCtaPto = cuenta.CodCtaPto,
                .NivelCtaPto = cuenta.NivelCtaPto,
                .TipoCtaPto = cuenta.TipoCtaPto,
                .NomCtaPto = cuenta.NomCtaPto,
                .DefinicionCtaPto = cuenta.DefinicionCtaPto,
                .SoporteLegalCtaPto = cuenta.SoporteLegalCtaPto,
                .Novedad = cuenta.Novedad,
                .NomRes = cuenta.NomRes,
                .NomTipoPT = cuenta.NomTipoPT,
                .NombreCortoTipoCP = cuenta.NombreCortoTipoCP,
                .Adicionar = cuenta.Adicionar,
                .Seleccion = False,
                .Guardado = True
            }
            InsertarEnOrdenJerarquico(nuevaCuenta)
            Dim nuevaCuentaPto As New CuentaPto With {
                .CodResPto = cuenta.CodResPto,
                .CodTipoPT = cuenta.CodTipoPT,
                .CodCtaPto = cuenta.CodCtaPto,
                .NivelCtaPto = cuenta.NivelCtaPto,
                .TipoCtaPto = cuenta.TipoCtaPto,
                .NomCtaPto = cuenta.NomCtaPto,
                .CodTipoCatPT = CStr(cuenta.CodTipoCatPT)
            }
            listaCuentasPto.Add(nuevaCuentaPto)
        Next

        ' The overlay covers only the save call. The local flags and plan list were already
        ' updated, and both grids are refreshed with that state whatever the response.
        PeldenixCargando.SetCargando(Me, "Asignando Cuentas...")
        Dim respuesta = Await Task.Run(Function() ApiPresupuesto.SetGuardarCuentasPto(listaCuentasPto))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Asignación", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar("Error al asignar cuentas: " & respuesta.Resultado.ToString() & " | " & respuesta.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        gridPlanCuentas.RefrescarDatos()
        gridPlanAnual.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' ValidarSeleccionAgrupada runs first because it may tick or untick ancestors. The ticked rows
    ''' are only collected afterwards, so fully covered ancestors are removed along with their
    ''' children.
    ''' </summary>
    Private Async Sub btnDesasignar_Click(sender As Object, e As RoutedEventArgs)
        Dim CuentaSeleccionada = CType(gridPlanAnual.ItemSeleccionado, ResPtoCtas)
        Dim listaCuentasPto As New List(Of CuentaPto)
        Dim cuentasDevueltas As New List(Of ResPtoCtas)
        Dim cuentasValidadas = ValidarSeleccionAgrupada(ListaCatalogoPlanAnual)
        Dim cuentasSeleccionadas = ListaCatalogoPlanAnual.Where(Function(c) c.Seleccion = True).ToList
        ' An empty validated list means nothing was ticked, and the message has already been
        ' shown.
        If cuentasValidadas.Count = 0 Then
            Exit Sub
        End If

        ' The loop runs over a separate ToList copy, which lets Remove change
        ' ListaCatalogoPlanAnual during the loop. Rows leave the plan list before the server
        ' answers.
        For Each cuenta In cuentasSeleccionadas
            Dim cuentaEliminar As New CuentaPto With {
                .CodResPto = cuenta.CodResPto,
                .CodCtaPto = cuenta.CodCtaPto,
                .CodTipoCatPT = CStr(cuenta.CodTipoCatPT)
            }
            listaCuentasPto.Add(cuentaEliminar)
            cuenta.Guardado = False
            cuenta.Seleccion = False
            cuentasDevueltas.Add(cuenta)
            ListaCatalogoPlanAnual.Remove(cuenta)
        Next

        PeldenixCargando.SetCargando(Me, "Actualizando estado de cuentas...")
        ' The server receives both the grouped rows from ValidarSeleccionAgrupada and the key-only
        ' list of every removed row.
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.EliminarCuentasPto(cuentasValidadas, listaCuentasPto))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Cuentas Desasignadas correctamente.", "Desasignación", MessageBoxButton.OK, MessageBoxImage.Information)
            ' On success the catalog is discarded and reloaded for the current type to get fresh
            ' Guardado values; the plan list is not reloaded.
            ListaCatalogo = New List(Of ResPtoCtas)
            gridPlanCuentas.Datos = Nothing
            If Not IsNothing(cbxTipoPresupuesto.ValordelControl) Then
                Await CargarCuentasResPto(CByte(cbxTipoPresupuesto.ValordelControl))
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        gridPlanCuentas.RefrescarDatos()
        gridPlanAnual.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' All accounts and the plan are reloaded whether or not a type is chosen; the catalog reloads
    ''' only when a type is chosen. No loading overlay is shown.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarCuentas()
        Await CargarCuentasPlanAnual()
        If cbxTipoPresupuesto.SelectedIndex = -1 Then
            PeldenixMensaje.Mostrar("Debe seleccionar el tipo de presupuesto", "Advertencia", MessageBoxButton.OK)
            Exit Sub
        End If
        Await CargarCuentasResPto(CByte(cbxTipoPresupuesto.ValordelControl))
    End Sub

    Private Async Sub btnAgregarAuxiliares_Click(sender As Object, e As RoutedEventArgs)
        Await AgregarAxuliar()
    End Sub

    ''' <summary>
    ''' Guards in order: a plan row must be selected, of type "C", not already auxiliary, with no
    ''' existing descendant in the plan, and with a level other than 10. The dialog receives the row
    ''' through Helpers.ToCopy. A Nothing result skips the plan reload.
    ''' </summary>
    Private Async Function AgregarAxuliar() As Task
        Dim CuentaSeleccionada = CType(gridPlanAnual.ItemSeleccionado, ResPtoCtas)
        If CuentaSeleccionada Is Nothing Then
            Exit Function
        End If
        If CuentaSeleccionada.TipoCtaPto <> "C" Then
            PeldenixMensaje.Mostrar("Solo las cuentas de movimiento pueden tener auxiliares.", "Agregar auxiliar", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Function
        End If
        If CuentaSeleccionada.EsAuxiliar Then
            PeldenixMensaje.Mostrar("La cuenta seleccionada ya es un auxiliar. No se pueden crear auxiliares de otro auxiliar.", "Agregar auxiliar", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Function
        End If
        If TieneAuxiliaresCuenta(CuentaSeleccionada.CodCtaPto) Then
            PeldenixMensaje.Mostrar("La cuenta ya tiene auxiliares registrados.", "Agregar auxiliar", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Function
        End If
        If CuentaSeleccionada.NivelCtaPto = 10 Then
            PeldenixMensaje.Mostrar("No se pueden crear más niveles de auxiliares. El nivel máximo permitido es 10.", "Agregar auxiliar", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Function
        End If
        Dim ventana As New frmCuentaAsignaAuxiliar With {
            .CuentaPadre = Helpers.ToCopy(CuentaSeleccionada),
            .CreaAuxiliar = True
        }
        If IsNothing(PeldenixVentana.Mostrar(ventana, "Asignar auxiliar", Me, 300, 500, False, False, 0, SizeToContent.Manual, 0, 0, 0)) Then
            Exit Function
        End If
        Await CargarCuentasPlanAnual()
    End Function

    ''' <summary>
    ''' Any exception from opening the dialog or converting the row is shown as a message. A Nothing
    ''' dialog result skips the reload.
    ''' </summary>
    Private Async Function EditarCuenta(cuentaActual As ResPtoCtas) As Task
        Try
            Dim ventana As New frmCuentaAsignaAuxiliar With {
                .CuentaPadre = Helpers.ToCopy(cuentaActual),
                .Cuenta = cuentaActual.ToCuentaPto()
            }
            If Not IsNothing(PeldenixVentana.Mostrar(ventana, "Editar Cuenta", Me, 300, 500, False, False, 0, SizeToContent.Manual, 0, 0, 0)) Then
                Await CargarCuentasPlanAnual()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Function

    ''' <summary>
    ''' A Nothing dialog result ends here. Otherwise all accounts and the plan reload under one
    ''' overlay, but the catalog does not, so Guardado is recomputed against the catalog already
    ''' loaded.
    ''' </summary>
    Private Async Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixVentana.Mostrar(New frmImportarCuentasPt(), "Importar Cuentas Presupuestales", Me, 0, 0, False, False, 0, SizeToContent.Manual, 60, 0, 0) Is Nothing Then
            Exit Sub
        End If
        PeldenixCargando.SetCargando(Me, "Cargando Cuentas Presupesto")
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Cuentas Plan Anual", Me)
        Await CargarCuentasPlanAnual()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' DataContext is set on every Loaded event; the rest runs once. The grids and icons are built,
    ''' then the types, all accounts and the plan load in sequence, with titles taken from
    ''' Parametros.FechaTrabajo.Year. The catalog waits until a type is picked in the combo.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        DataContext = Me
        If cargoForm Then
            Exit Sub
        End If
        CrearGrillaCatalogoCuentas()
        CrearGrillaPlanAnual()
        CargarImagenesFormulario()
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de presupuesto...")
        Await CargarTiposPresupuesto()
        PeldenixCargando.SetText("Cargando Cuentas Presupesto", Me)
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Cuentas Plan Anual", Me)
        Await CargarCuentasPlanAnual()
        gridPlanAnual.Titulo = "Cuentas Presupuestales Asignadas a la Vigencia " & Parametros.FechaTrabajo.Year
        txbTitulo.Text = $"Catálogo Presupuestal - Vigencia {Parametros.FechaTrabajo.Year}"
        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
    End Sub

    ''' <summary>
    ''' On error ListaResPtoCtas keeps its previous contents; returns True regardless.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentas())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaResPtoCtas = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando todas las cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Filling the combo's ItemsSource is where the type list comes from; picking a type then
    ''' triggers cbxTipoPresupuesto_ComboSelectionChanged, which loads the catalog.
    ''' </summary>
    Private Async Function CargarTiposPresupuesto() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetTiposPresupuesto())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cbxTipoPresupuesto.ItemsSource = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando los tipos de presupuesto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
