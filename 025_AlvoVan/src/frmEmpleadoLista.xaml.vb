' Lists payroll employees in a grid and opens a registration window to create or edit one. On
' first load it sets the button icons, puts its own columns ahead of the grid's existing ones, and
' fetches employees on a background thread behind a loading overlay. It then applies the create
' permission to the button. After the registration window returns a non-Nothing result, the list
' is reloaded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports RalteDex
Imports AlbeNor

Public Class frmEmpleadoLista
    ''' <summary>
    ''' This list is replaced on each successful load, not changed in place, so a registration
    ''' window holds whichever list was current when it opened.
    ''' </summary>
    Private listaEmpleados As New List(Of NominaEmpleado)

#Region "Transacciones"

    ''' <summary>
    ''' Tagged with permission 25002 and starts True; Transacciones copies it onto the create
    ''' button.
    ''' </summary>
    <PermisoSistema(25002)>
    Private PermiteCrearEmpreado As Boolean = True
    ''' <summary>
    ''' Set only at the end of UserControl_Loaded, so later Loaded events skip setup; if an earlier
    ''' step throws, the next Loaded runs it all again.
    ''' </summary>
    Private cargoForm As Boolean

#End Region

    Private Sub CargarImagenesFormulario()
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgCrear.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub Transacciones()

        btnCrearEmpleado.IsEnabled = PermiteCrearEmpreado

    End Sub

    ''' <summary>
    ''' The six fixed columns come first, then any columns the grid already had; running this twice
    ''' would duplicate them, which the cargoForm guard prevents.
    ''' </summary>
    Private Sub CrearGrillaLiquidaciones()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreCompleto", .Titulo = "Nombre Empleado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorAsignado", .Titulo = "Valor Asignado", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoTermino", .Titulo = "Contrato", .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaContrato", .Titulo = "Fecha Contrato", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        For Each col In gridEmpleados.Columnas
            columnas.Add(col)
        Next
        gridEmpleados.Columnas = columnas
    End Sub

#Region "Botones"

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

    Private Async Sub Button_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Each row's button carries its employee in Tag; a Tag of another type makes the cast
        ' throw.
        Dim nomina = CType(DirectCast(sender, Button).Tag, NominaEmpleado)
        If PermisoSistema.TransaccionAutorizada(25003, True) Then
            ' A Nothing result means the window closed without a change, so no reload happens.
            If Not IsNothing(PeldenixVentana.Mostrar(New frmEmpleadoRegistro With {.EmpleadoActual = nomina, .ListaEmpleados = Me.listaEmpleados}, "Editar Empleado", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)) Then
                PeldenixCargando.SetCargando(Me, "Actualizando Empleados...")
                Await CargarEmpleados(0)
                PeldenixCargando.RemoveCargando(Me)
            End If
        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaLiquidaciones()
        PeldenixCargando.SetCargando(Me, "Cargando Empleados...")
        Await CargarEmpleados(0)
        PeldenixCargando.RemoveCargando(Me)

        ' Runs only after the list has loaded, so the create button's state is set once the grid
        ' is filled.
        Transacciones()
        cargoForm = True
    End Sub
    ''' <summary>
    ''' Returns True even when the query fails; on failure the previous list and grid contents stay
    ''' and an error box is shown.
    ''' </summary>
    Public Async Function CargarEmpleados(Optional plan As Integer = 0) As Task(Of Boolean)
        ' The API call runs off the UI thread so the loading overlay stays responsive.
        Dim resultado = Await Task.Run(Function() ApiNomina.GetEmpleados(0L, Nothing))
        If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            listaEmpleados = resultado.Item2
            Me.gridEmpleados.Datos = listaEmpleados
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnCrearEmpleado_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Same flow as editing, but no employee is passed and no permission is checked here beyond
        ' the button's enabled state.
        If Not IsNothing(PeldenixVentana.Mostrar(New frmEmpleadoRegistro With {.ListaEmpleados = Me.listaEmpleados}, "Crear Empleado Nuevo", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)) Then
            PeldenixCargando.SetCargando(Me, "Actualizando Empleados...")
            Await CargarEmpleados(0)
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub
End Class
