' Lets the user pick accounts from a base chart of accounts and import them into the company's
' plan. On first load it fetches three lists in sequence: comparison rows for the grid, base
' Cuenta records, and the accounts already registered. The grid shows the comparison rows, with
' radio-button filters over them. Selecting a row also marks its higher-level parent accounts
' through code prefixes. On import, the selected unregistered rows are matched against the base
' records and turned into PlanDeCuentas objects, then sent with the registered list to the import
' API; on success the form notifies listeners and closes.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmImportarCuentasBase
    Inherits UserControl

    ''' <summary>
    ''' Host control that is closed instead of this one when it is set.
    ''' </summary>
    Public Property FormPadre As UserControl
    ''' <summary>
    ''' Base Cuenta records used as the lookup source when converting rows. It stays Nothing if the
    ''' fetch fails, and the import button then does nothing.
    ''' </summary>
    Private ListaCuentasBase As List(Of Cuenta)
    ''' <summary>
    ''' Comparison rows shown in the grid and filtered by the radio buttons. It starts empty so the
    ''' filters work even if loading fails.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanCuentasBase)
    ''' <summary>
    ''' Set once the first load finishes, so later Loaded events do not rebuild the grid or fetch
    ''' the data again.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Already registered accounts, passed along with the import request.
    ''' </summary>
    Private ListaPlandeCuentas As List(Of PlanDeCuentas)

    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Carga imagenes Botones del Formulario
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnAgregarCuentasBase.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        imgBtnAyuda.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Ayuda_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The four code/name columns are read-only. The Booleano columns let the user change each
    ''' account's traits and its selection before importing.
    ''' </summary>
    Private Sub CrearGrillaCuentasBase()
        Dim listaColumna As New ListaColumnaGrilla From {
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.CodigoCuentaBase), .Titulo = "Codigo", .Editable = False, .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.NombreCuentaBase), .Titulo = "Nombre Cuenta", .Editable = False, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
             New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.CodigoCuenta), .Titulo = "Codigo", .Editable = False, .TipoDato = TipoDatoGrilla.Texto},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.NombreCuenta), .Titulo = "Nombre Cuenta Registrada", .Editable = True, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.Naturaleza), .Titulo = "Debito", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.Clasificacion), .Titulo = "Corriente", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.Disponible), .Titulo = "Disponible", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.CentroCosto), .Titulo = "CentroCosto", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano},
           New ColumnaGrilla With {.Dato = NameOf(PlanCuentasBase.Adicionar), .Titulo = "Seleccionar", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano}
       }

        ' Compares CodigoCuenta with Nothing and gives the whole row a WhiteSmoke background, so
        ' the row color tells accounts with and without a registered code apart.
        Dim formatConditionCuentas As New DevExpress.Xpf.Grid.FormatCondition With {
          .ApplyToRow = True,
          .FieldName = NameOf(PlanCuentasBase.CodigoCuenta),
          .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
          .Value1 = Nothing,
          .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
               .Background = Media.Brushes.WhiteSmoke
               }
           }
        gridCuentasBase.Columnas = listaColumna
        gridCuentasBase.FormatoCondiciones.Add(formatConditionCuentas)
    End Sub

    Private Sub GridCuentasBase_SeleccionaItem(sender As Object, e As EventArgs)
        SeleccionarCuentasNivelSuperior()
    End Sub

    ''' <summary>
    ''' Marks the parents of the selected row by taking code prefixes of length 1, 2, 4 and 6. For
    ''' example, "110505" gives "1", "11", "1105" and "110505". A code of length 3, such as "110",
    ''' yields only "1" and "11". Prefixes longer than the code are skipped because of the length
    ''' checks.
    ''' </summary>
    Private Sub SeleccionarCuentasNivelSuperior()
        Dim itemSeleccionado As PlanCuentasBase = gridCuentasBase.ItemSeleccionado
        If Not itemSeleccionado Is Nothing Then
            Dim codigoAuxiliar1 As String = Nothing
            Dim codigoAuxiliar2 As String = Nothing
            Dim codigoAuxiliar3 As String = Nothing
            Dim codigoAuxiliar4 As String = Nothing

            If itemSeleccionado.CodigoCuentaBase.Length >= 1 Then codigoAuxiliar1 = itemSeleccionado.CodigoCuentaBase.Substring(0, 1)
            If Not String.IsNullOrWhiteSpace(codigoAuxiliar1) Then BuscarCodigoCuentaSelecionar(codigoAuxiliar1)
            If itemSeleccionado.CodigoCuentaBase.Length >= 2 Then codigoAuxiliar2 = itemSeleccionado.CodigoCuentaBase.Substring(0, 2)
            If Not String.IsNullOrWhiteSpace(codigoAuxiliar2) Then BuscarCodigoCuentaSelecionar(codigoAuxiliar2)
            If itemSeleccionado.CodigoCuentaBase.Length >= 4 Then codigoAuxiliar3 = itemSeleccionado.CodigoCuentaBase.Substring(0, 4)
            If Not String.IsNullOrWhiteSpace(codigoAuxiliar3) Then BuscarCodigoCuentaSelecionar(codigoAuxiliar3)
            If itemSeleccionado.CodigoCuentaBase.Length >= 6 Then codigoAuxiliar4 = itemSeleccionado.CodigoCuentaBase.Substring(0, 6)
            If Not String.IsNullOrWhiteSpace(codigoAuxiliar4) Then BuscarCodigoCuentaSelecionar(codigoAuxiliar4)
            ' Refreshes the grid so the Seleccionar boxes set above become visible.
            gridCuentasBase.RefrescarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Searches only the rows in the grid's current data, so the active filter limits which parents
    ''' can be found. Only the first matching row with no registered code and not yet selected is
    ''' marked. Registered or already selected rows are left unchanged.
    ''' </summary>
    Private Sub BuscarCodigoCuentaSelecionar(codigo As String)
        For Each itemGrilla As PlanCuentasBase In gridCuentasBase.Datos
            If itemGrilla.CodigoCuentaBase = codigo And String.IsNullOrWhiteSpace(itemGrilla.CodigoCuenta) And itemGrilla.Adicionar = False Then
                Dim codigoBaseComparar = Convert.ToString(codigo)
                If String.IsNullOrWhiteSpace(codigoBaseComparar) = False AndAlso codigoBaseComparar.StartsWith(codigo) Then
                    itemGrilla.Adicionar = True
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Dim formActual As UserControl = If(Not IsNothing(FormPadre), FormPadre, Me)
        PeldenixVentana.Cerrar(Nothing, formActual)
    End Sub

    ''' <summary>
    ''' Builds a PlanDeCuentas for each row that is selected, has no registered code and has a base
    ''' Cuenta with the same code. Any other row is skipped without notice. A name typed in the grid
    ''' replaces the base name. New accounts get Estado "V".
    ''' </summary>
    Private Function ConvertirCuentasImportar(listaImportarCuentas As List(Of PlanCuentasBase)) As List(Of PlanDeCuentas)
        Dim ListaCuentasImportar As New List(Of PlanDeCuentas)
        For Each ItemCuenta As PlanCuentasBase In listaImportarCuentas
            'Busca cuenta dentro de las base generales
            Dim itemCuentaBase As Cuenta = ListaCuentasBase.FirstOrDefault(Function(x) x.CodCuenta = ItemCuenta.CodigoCuentaBase _
                                                                                And ItemCuenta.Adicionar = True _
                                                                                And ItemCuenta.CodigoCuenta = Nothing)
            If Not IsNothing(itemCuentaBase) Then
                'Si se digilta un nombre de cuenta se reemplaza el de la base
                If Not String.IsNullOrWhiteSpace(ItemCuenta.NombreCuenta) Then itemCuentaBase.NomCuenta = ItemCuenta.NombreCuenta
                Dim ItemCuentaAfectada As New PlanDeCuentas With {
                    .Codigo = itemCuentaBase.CodCuenta,
                    .NombreCuenta = itemCuentaBase.NomCuenta,
                    .TerCuenta = itemCuentaBase.TerCuenta,
                    .Detalla = itemCuentaBase.Detalla,
                    .Estado = "V"
                }
                If ItemCuenta.CentroCosto Then ItemCuentaAfectada.ManejaCentroCostos = True
                If ItemCuenta.Clasificacion Then ItemCuentaAfectada.Corriente = True
                ' Disponible is set only for current accounts. For example, with Clasificacion
                ' False and Disponible True, Disponible stays unset.
                If ItemCuentaAfectada.Corriente Then
                    If ItemCuenta.Disponible Then ItemCuentaAfectada.Disponible = True
                End If
                If ItemCuenta.Naturaleza Then ItemCuentaAfectada.NaturalezaCuenta = True
                ListaCuentasImportar.Add(ItemCuentaAfectada)
            End If

        Next

        Return ListaCuentasImportar
    End Function

    ''' <summary>
    ''' Each filter replaces the grid's data. Selection and import then work only on the rows
    ''' currently shown.
    ''' </summary>
    Private Sub rbtSeleccionadas_Checked(sender As Object, e As RoutedEventArgs)
        gridCuentasBase.Datos = ListaCuentas.Where(Function(x) x.Adicionar).ToList
    End Sub

    Private Sub rbtRegistrados_Checked(sender As Object, e As RoutedEventArgs)
        gridCuentasBase.Datos = ListaCuentas.Where(Function(x) x.CodigoCuenta IsNot Nothing).ToList
    End Sub

    Private Sub rbtTodos_Checked(sender As Object, e As RoutedEventArgs)
        gridCuentasBase.Datos = ListaCuentas
    End Sub

    Private Sub rbtNoRegistrados_Checked(sender As Object, e As RoutedEventArgs)
        gridCuentasBase.Datos = ListaCuentas.Where(Function(x) x.CodigoCuenta Is Nothing).ToList
    End Sub

    Private Sub btnAyuda_Click(sender As Object, e As RoutedEventArgs)
        Dim mesaje = "Las cuentas que están en color Blanco ya se encuentran registradas en el sistema." & Environment.NewLine & Environment.NewLine
        mesaje += "Para seleccionar una cuenta, hacer doble click en la fila o marcar la casilla 'Seleccionar'." & Environment.NewLine & Environment.NewLine
        mesaje += "Puede personalizar la cuenta dando click en la casilla de las caracteristicas." & Environment.NewLine & Environment.NewLine
        mesaje += "Las cuentas de Nivel superior faltantes serán agregadas automáticamente."

        PeldenixMensaje.Mostrar(mesaje, "ayuda", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' Keeps only the comparison rows whose PlanContable equals the plan assigned to the logged-in
    ''' company. On failure it shows the API detail and leaves ListaCuentas unchanged. It returns
    ''' True in either case.
    ''' </summary>
    Private Async Function CargarCuentasComparadas() As Task(Of Boolean)
        Dim respuestaComparada = Await Task.Run(Function() ApiContabilidad.GetCuentasContablesBase)
        If respuestaComparada.Item1.Resultado = ApiEstado.OK Then
            Dim listaCompara = respuestaComparada.Item2
            ListaCuentas = listaCompara.Where(Function(c) c.PlanContable = Parametros.EmpresaIngreso.PlanAsignado).ToList()
            gridCuentasBase.Datos = ListaCuentas
        Else
            PeldenixMensaje.Mostrar(respuestaComparada.Item1.DetalleTexto)
        End If
        Return True
    End Function

    Private Async Function CargarCuentasPUC() As Task(Of Boolean)
        ' Called with 0 and two empty strings to request the base account list. The API call runs
        ' on a worker thread so the UI stays responsive.
        Dim respuestaPUC = Await Task.Run(Function() Seguridad.Seguridad.GetCuentas(0, "", ""))
        If respuestaPUC.Item1.Resultado = ApiEstado.OK Then
            ListaCuentasBase = respuestaPUC.Item2
        Else
            PeldenixMensaje.Mostrar(respuestaPUC.Item1.DetalleTexto)
        End If
        Return True
    End Function

    Private Async Function CargarCuentasRegistradas() As Task(Of Boolean)
        ' Called with all filters set to Nothing or 0. On failure ListaPlandeCuentas keeps its
        ' previous value, which is Nothing on first load.
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaPlandeCuentas = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Stops early when the base records never loaded, since conversion needs them. It marks the
    ''' parents of the selected row again right before converting, so they are included even if the
    ''' grid's selection event did not fire for that row.
    ''' </summary>
    Private Async Function btnAgregarCuentasBase_Click(sender As Object, e As RoutedEventArgs) As Task
        If IsNothing(ListaCuentasBase) Then Exit Function
        SeleccionarCuentasNivelSuperior()
        Dim Cuentasasignar As List(Of PlanDeCuentas) = ConvertirCuentasImportar(gridCuentasBase.Datos)
        PeldenixCargando.SetCargando(Me, "Importando listado de Cuentas")
        ' The loading overlay covers only the API call and is removed before the response is
        ' checked. A Nothing response leaves the form open without a message.
        Dim respuestaImportaCuentas = Await Task.Run(Function() ApiContabilidad.SetImportarPlanCuentas(Cuentasasignar, ListaPlandeCuentas, 0))
        PeldenixCargando.RemoveCargando(Me)
        If Not IsNothing(respuestaImportaCuentas) Then
            If respuestaImportaCuentas.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                PeldenixCargando.SetCargando(Me, "Actualizando Cuentas...")
                ' Tells other open views that the account list changed, before this form closes.
                Observable.Notify(TiposEventosObservables.ActualizarCuentas)
                PeldenixCargando.RemoveCargando(Me)
                Dim formActual As UserControl = If(Not IsNothing(FormPadre), FormPadre, Me)
                PeldenixVentana.Cerrar(Nothing, formActual)
            Else
                PeldenixMensaje.Mostrar(respuestaImportaCuentas.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Function

    ''' <summary>
    ''' The three loads run one after another under a single loading overlay. Only the import needs
    ''' ListaCuentasBase; the grid is filled by the first load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaCuentasBase()
        PeldenixCargando.SetCargando(Me, "Cargando Cuentas Contables...")
        Await CargarCuentasComparadas()
        Await CargarCuentasPUC()
        Await CargarCuentasRegistradas()
        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
        ' Checking this radio button raises rbtTodos_Checked, which shows every row once loading
        ' is done.
        rbtTodos.IsChecked = True
    End Sub
End Class
