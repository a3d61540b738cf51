' Lists the tables of the database named in BaseDatos in a pop-up grid, showing each table's name,
' row count and total size. On load it builds the grid columns, shows a loading indicator, fetches
' the table information off the UI thread and then removes the indicator. Selecting a row opens a
' second pop-up for that table's columns, passing on the table name and BaseDatos, so BaseDatos
' must be set before the control loads.
Imports BelneLio
Imports System.Windows.Controls
Imports VelraRo

Public Class frmPopUpTablasBD
    Property BaseDatos As String
    Private Sub CrearColumnasGrilla()
        Dim c As New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "NombreTabla", .Titulo = "Tabla", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "CantidadRegistos", .Titulo = "Filas", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = Windows.HorizontalAlignment.Right},
            New ColumnaGrilla() With {.Dato = "TamanoTotal_GB", .Titulo = "Peso Total GB", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Right}
        }

        Me.GridTablasBD.Columnas = c

    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GridTablasBD_SeleccionaItem(sender As Object, e As EventArgs)
        Dim info As InformacionTablasBD = CType(GridTablasBD.ItemSeleccionado, InformacionTablasBD)
        ' The selected item can be Nothing, and in that case no pop-up opens.
        If Not IsNothing(info) Then
            Dim columnas = New frmPopUpColumnasTabla() With {
                .TablaActual = info.NombreTabla,
                .BaseDatos = BaseDatos
            }
            PeldenixVentana.Mostrar(columnas, "Información de las Columnas", Me, 450, 700, False, False, 0, Windows.SizeToContent.Manual, 0D, 0D, 0D)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        ' The columns are built before any data is loaded, so the rows from
        ' CargarInformacionTablas have columns to fill.
        CrearColumnasGrilla()

        Me.GridTablasBD.Titulo = $"Tablas de Base de Datos {Me.BaseDatos}"

        PeldenixCargando.SetCargando(Me, "Cargando tablas de Base de Datos")

        Await CargarInformacionTablas()

        PeldenixCargando.RemoveCargando(Me)

    End Sub

    Private Async Function CargarInformacionTablas() As Task

        ' The API call runs on a thread-pool thread so the UI stays responsive, and the Await
        ' resumes on the UI thread, so the grid can be updated directly.
        Dim tuplaResp = Await Task.Run(Function() ApiGeneral.GetInformacionTablasBD(Me.BaseDatos))

        ' The grid is only filled when the status is OK; on any other status it keeps its
        ' earlier contents and the error detail is shown instead.
        If tuplaResp.Item1.Resultado = ApiEstado.OK Then
            Me.GridTablasBD.Datos = tuplaResp.Item2
            Me.GridTablasBD.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(tuplaResp.Item1.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

        End If

    End Function
End Class
