' A WPF user control for an inventory plan. On first load it sets the button icons and defines the
' grid columns, then fetches the list of levels from ApiFacturacion on a background thread while a
' loading indicator shows. It then proposes the next level number in the code box. The fetched
' list is kept in ListaNiveles, and both the grid and the numbering read from it, so numbering
' must wait until the fetch has finished.
Imports System.Windows
Imports BelneLio
Imports AlbeNor
Imports ZalvaBex
Imports Newtonsoft.Json
Imports VelraRo

Public Class frmPlandeInventario

#Region "ATRIBUTOS"
    ''' <summary>
    ''' Set once the first load finishes, so the setup does not run again if Loaded fires a second
    ''' time, as it can when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    Dim ListaNiveles As List(Of Nivel)

#End Region

#Region "METODOS PRIVADOS"

    Private Sub CargarImagenesFormulario()
        ImgBtnBuscar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaListaPlandeInventario()
        Dim lColsunas As New ListaColumnaGrilla
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "NumeroNivel", .Titulo = "Nivel", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Center})
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "NombreNivel", .Titulo = "Nombre de Nivel", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "TipoDato", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Left})
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "TamanoNivel", .Titulo = "Tamaño", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Center})
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "Formato", .Titulo = "Formato", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Center})
        lColsunas.Add(New ColumnaGrilla() With {.Dato = "Saltar", .Titulo = "Saltar", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Center})

        gridPlandeInventario.Columnas = lColsunas
    End Sub

    Public Sub GenerarCodNivel()
        If String.IsNullOrWhiteSpace(txbCodigoNivel.ValordelControl) Then
            If ListaNiveles IsNot Nothing AndAlso ListaNiveles.Count > 0 Then
                ' Orders by NumeroNivel and takes the last item, so the result comes from the
                ' highest number, not the last one fetched. For levels 1, 2 and 5, it picks 5 and
                ' proposes "6".
                Dim objultimoNivel As Nivel = ListaNiveles.OrderBy(Function(N) N.NumeroNivel).ToList().Last()
                Dim codultimoNivel As String = objultimoNivel.NumeroNivel + 1L
                txbCodigoNivel.ValordelControl = codultimoNivel
                txbNombreNivel.Enfocar()
            Else
                txbCodigoNivel.ValordelControl = "1"
            End If
        End If
    End Sub

#End Region


#Region "METODOS PUBLICOS"

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

#End Region

#Region "METODOS-EVENTOS"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then

            CargarImagenesFormulario()
            CrearGrillaListaPlandeInventario()
            PeldenixCargando.SetCargando(Me, "Cargando Plan de Inventario...")
            ' Awaited before GenerarCodNivel, because numbering reads the ListaNiveles that this
            ' call fills.
            Await CargarNiveles()
            PeldenixCargando.RemoveCargando(Me)
            GenerarCodNivel()
            cargoForm = True

        End If
    End Sub

    Public Async Function CargarNiveles() As Task(Of Boolean)

        Dim oRespuestaNiveles As (respuesta As VelraRo.ApiResponse, Niveles As List(Of Nivel))
        oRespuestaNiveles = Await Task.Run(Function() ApiFacturacion.GetNiveles(Nothing))
        ' On any result other than OK, ListaNiveles and the grid keep their previous contents.
        If oRespuestaNiveles.respuesta.Resultado = ApiEstado.OK Then

            ListaNiveles = oRespuestaNiveles.Niveles
            If ListaNiveles.Count > 0 Then
                gridPlandeInventario.Datos = ListaNiveles
            Else
                ' An empty list clears the grid instead of binding a collection with no rows.
                gridPlandeInventario.Datos = Nothing
            End If
        End If
        ' Returns True even when the API result was not OK, so callers cannot detect a failed
        ' fetch from this value.
        Return True
    End Function


#End Region

End Class
