Imports VelraRo
Imports AlbeNor
Imports RalteDex

Public Class frmNominaLista
    Inherits UserControl

    Private cargoForm As Boolean

#Region " FORMULARIO "

    Private Sub CargarImagenesFormulario()

        ' The pack URIs load the icons from the AlbeNor assembly's resources (the Agregar icon is set in the XAML:
        ' it sits inside the grid's ControlesAdicionales, where elements cannot be named).
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaNomina()

        ' Se crea una lista de columnas para agregar columnas a la grilla
        Dim listaColumnas As New ListaColumnaGrilla
        'Se crea una columna tipo texto para incluir en la grilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        'Se crea una columna tipo texto para incluir en la grilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        'Se crea una columna tipo texto para incluir en la grilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        'Se crea una columna tipo texto para incluir en la grilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Id Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        'Se crea una columna tipo texto para incluir en la grilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "Centro Costo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridListaNominas.Columnas = listaColumnas

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GridListaNominas_SeleccionaItem(sender As Object, e As EventArgs)

        Dim Nomina As NominaNomina = gridListaNominas.ItemSeleccionado
        PeldenixVentana.Mostrar(New frmNominaRegistro With {.NominaActual = Nomina}, "Editar Nomina", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

    End Sub
#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded fires again whenever the control re-enters the visual tree; this flag keeps the
        ' grid from being rebuilt and the list from being reloaded after the first load has
        ' finished.
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaNomina()

        ' The loading overlay covers only the first load; reloads from the add button show none.
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Nominas...")

        Await CargarNominas()

        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
    End Sub

    Public Async Function CargarNominas() As Task(Of Boolean)
        ' ╔════════════════════════════════════════════════════════════════════╗
        ' ║ PASO 1: Invocar la consulta de items para llenarlos en la grilla   ║
        ' ╚════════════════════════════════════════════════════════════════════╝
        Dim resultadoConsulta = Await Task.Run(Function() ApiNomina.GetNomina(0, 0, False))

        ' ╔════════════════════════════════════════════════════════════════════╗
        ' ║                     FLUJO DE CONTROL                               ║
        ' ║                                                                     ║
        ' ║  0 = OK (Exito)              → Llena la grilla                     ║
        ' ║  Otro valor (Error/Warn)     → Muestra mensaje al usuario          ║
        ' ╚════════════════════════════════════════════════════════════════════╝

        Select Case resultadoConsulta.Item1.Resultado

            ' ╔════════════════════════════════════════════════════════════════════╗
            ' ║ CASO: Éxito (0)                                                    ║
            ' ║                                                                     ║
            ' ║ Acción: Cargar los datos en la grilla                              ║
            ' ╚════════════════════════════════════════════════════════════════════╝
            Case ApiEstado.OK

                gridListaNominas.Datos = resultadoConsulta.Item2

            ' On any non-approved status the grid keeps whatever data it already had.
            Case Else
                PeldenixMensaje.Mostrar(resultadoConsulta.Item1.DetalleTexto(), "Error consultando Nominas", MessageBoxButton.OK, MessageBoxImage.Error)
        End Select

        ' Returns True on both branches, so callers cannot detect a failed query from the result;
        ' errors reach the user only through the message box.
        Return True
    End Function

    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        ' The list reloads only when the new-record window returns Nothing; any other result
        ' leaves the grid as it was.
        If IsNothing(PeldenixVentana.Mostrar(New frmNominaRegistro, "Registrar Nomina", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)) Then
            Await CargarNominas()
        End If
    End Sub
End Class
