' Shows the NominaLiquidacion records of one chosen employee for one chosen year in a grid. On
' first load it sets the button images and defines the grid columns. It then fetches employees and
' then available years from the API, one after the other, behind a loading overlay. A change of
' employee (once a year is set), a change of year, or the search button all lead into
' ConsultarLiquidaciones. That method checks both selections and fetches the records. The shared
' ocupado flag keeps two queries from overlapping.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports RalteDex
Imports AlbeNor

Public Class frmHistorialLiquidacionEmpleado
    Private listaLiquidaciones As List(Of NominaLiquidacion) = New List(Of NominaLiquidacion)()
    ''' <summary>
    ''' Set only after the whole load sequence completes, so later Loaded events skip the loading
    ''' work.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Declared as Object but holds a Boolean, so Not and the assignments rely on late binding. The
    ''' handlers all run on the UI thread, and the flag is checked and set before the first Await.
    ''' Because of that, a second query that arrives while one is waiting for the API returns at
    ''' once.
    ''' </summary>
    Private ocupado As Object = False

#Region "---Formulario"

    ''' <summary>
    ''' The overlay stays up across both loads and only its text changes between them. Focus moves
    ''' to the employee box only once its list is filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaLiquidaciones()
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Empleados...")
            Await CargarEmpleados()
            PeldenixCargando.SetText("Cargando Años Disponibles...", Me)
            Await CargarAños()
            PeldenixCargando.RemoveCargando(Me)
            txbEmpleado.Enfocar()
            cargoForm = True
        End If
    End Sub

#End Region

#Region "---Métodos"
    Private Sub CargarImagenesFormulario()
        ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaLiquidaciones()
        Dim listaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla()
        ' NameOf ties each column to a real property name, so renaming a property fails at compile
        ' time instead of leaving a blank column.
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.PeriodoAño), .Titulo = "Año", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.PeriodoMes), .Titulo = "Mes", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.PeriodoIntervalo), .Titulo = "Periodo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.PeriodoFechaDesdeTexto), .Titulo = "Periodo Desde", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.PeriodoFechaHastaTexto), .Titulo = "Periodo Hasta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.LiquidadoLetras), .Titulo = "Liquidado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = NameOf(NominaLiquidacion.FechaGenerado), .Titulo = "Fecha Generado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Me.gridLiquidaciones.Columnas = listaColumnas
    End Sub

    Public Async Function CargarEmpleados() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread. The code after Await resumes on the UI
        ' thread, so it can set the control's list directly. The result is always True, and
        ' callers ignore it.
        Dim respuesta As (ApiResponse, List(Of NominaEmpleado)) = Await Task.Run(Function() ApiNomina.GetEmpleados(0, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbEmpleado.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarAños() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of EmpresaAñoDatabase)) = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ' An empty year list leaves ItemsSource unchanged instead of binding nothing.
            If respuesta.Item2.Count > 0 Then
                cbxAño.ItemsSource = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Años Disponibles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function ConsultarLiquidaciones() As Task(Of Boolean)
        Dim hayError As Boolean = False
        If Not ocupado Then
            ocupado = True
            Dim codigoEmpleado As Long = 0
            Dim año As Integer = 0
            ' TryParse leaves 0 when the text is empty or not numeric, and 0 is then treated as a
            ' missing value. For example, an empty employee box gives codigoEmpleado = 0, which
            ' flags txbEmpleado and skips the API call. Both checks run separately, so both
            ' controls can be flagged at once.
            Long.TryParse(txbEmpleado.ValordelControl, codigoEmpleado)
            Integer.TryParse(cbxAño.ValordelControl, año)
            If codigoEmpleado = 0 Then
                hayError = True
                txbEmpleado.TieneErrorControl = True
            End If
            If año = 0 Then
                hayError = True
                cbxAño.TieneErrorControl = True
            End If
            If Not hayError Then
                PeldenixCargando.SetCargando(Me, "Cargando Lista de Empleados...")
                Dim respuesta As (ApiResponse, List(Of NominaLiquidacion)) = Await Task.Run(Function() ApiNomina.GetLiquidacionesPorEmpleado(codigoEmpleado, año))
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.Ok Then
                    listaLiquidaciones = respuesta.Item2
                    ' An empty result clears the grid by setting Datos to Nothing, while
                    ' listaLiquidaciones still keeps the empty list. On an API error the grid
                    ' keeps showing the previous results.
                    If listaLiquidaciones.Count > 0 Then
                        gridLiquidaciones.Datos = listaLiquidaciones
                    Else
                        gridLiquidaciones.Datos = Nothing
                    End If
                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Liquidaciones", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
            ocupado = False
        End If
        Return True
    End Function

#End Region

#Region "---Textos"

    Private Async Sub TxbEmpleado_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        ' Uses And, not AndAlso, so both sides are evaluated. Querying only once a year is set
        ' avoids flagging the year combo while the user is still picking an employee.
        If Not IsNothing(txbEmpleado.ItemSeleccionado) And cbxAño.ValordelControl > 0 Then
            Await ConsultarLiquidaciones()
        End If
    End Sub

#End Region

#Region "---Comboxes"

    Private Async Sub CbxAño_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' Queries without any precondition, so choosing a year before an employee marks the
        ' employee box as an error.
        Await ConsultarLiquidaciones()
    End Sub

    Private Sub CbxAño_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter only moves focus to the search button; the query runs when that button is clicked.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

#End Region

#Region "---Botones"

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarLiquidaciones()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the hosting window, with Nothing as the first argument.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

End Class
