' Shows a list of liquidaciones fetched from the billing API and opens a report window for the one
' the user selects. On first load, the form sets its icons, defines the grid columns, then fetches
' the list behind a loading overlay. The refresh button repeats that fetch. Selecting a grid row
' passes that liquidacion object to frmLiquidacionReporte.
Imports System.Net.Mail
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Windows.Threading
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports MelnoLia
Imports AlbeNor

Public Class frmLiquidacionConsulta
    ''' <summary>
    ''' Set to True only after the first Loaded has finished its initial fetch, so later Loaded
    ''' events skip setup.
    ''' </summary>
    Private cargoForm As Boolean


#Region "Carga Inicial de Datos"
    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaLiquidaciones()
        With gridLiquidaciones
            ' Each Dato names a property of the SuscripcionLiquidacion items later assigned to
            ' Datos, so these names must match that type.
            .Columnas = New ListaColumnaGrilla() From {
                New ColumnaGrilla With {.Dato = "Id", .Titulo = "Cod.", .AlineacionHeader = HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "FechaGenera", .Titulo = "Fecha Generado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "FechaTexto", .Titulo = "Fecha en Texto", .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "CantPeriodos", .Titulo = "Facturas", .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "UsuarioGenera", .Titulo = "Responsable", .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "TerminalGenera", .Titulo = "Terminal", .AlineacionHeader = HorizontalAlignment.Center}
            }

        End With
    End Sub
#End Region

#Region "Botones"
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#End Region

#Region "Grilla"
    Private Sub GridLiquidaciones_SeleccionaItem(sender As Object, e As EventArgs)
        Dim liquidacion As SuscripcionLiquidacion = gridLiquidaciones.ItemSeleccionado
        ' ItemSeleccionado can be Nothing when the selection is cleared, and then no report window
        ' opens.
        If Not IsNothing(liquidacion) Then
            PeldenixVentana.Mostrar(New frmLiquidacionReporte() With {.LiquidacionActual = liquidacion}, $"Facturas generadas en liquidacion #{liquidacion.Id} - Fecha: {liquidacion.FechaTexto}", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If
    End Sub
#End Region

#Region "Consultas Principales"
    Private Async Function CargarLiquidaciones(Optional plan As Integer = 0) As Task(Of Boolean)
        ' Runs the blocking API call on a worker thread. The await resumes on the UI thread, so
        ' the grid can be assigned directly below. Item1 holds the status and Item2 holds the
        ' list.
        Dim res = Await Task.Run(Function() ApiFacturacion.GetSuscripcionesLiquidaciones(0))

        If res.Item1.Resultado = ApiEstado.OK Then
            gridLiquidaciones.Datos = res.Item2
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error consultando Liquidaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True in both branches, so a failure reaches the user only through the message
        ' box.
        Return True
    End Function

    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Liquidaciones...")
        Await CargarLiquidaciones()
        PeldenixCargando.RemoveCargando(Me)
    End Sub
#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control is re-added to a window, so the images, columns
        ' and first fetch happen once.
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaLiquidaciones()
            PeldenixCargando.SetCargando(Me, "Cargando Liquidaciones...")
            Await CargarLiquidaciones()
            PeldenixCargando.RemoveCargando(Me)

            '''' Finalizado
            cargoForm = True
        End If

    End Sub
End Class
