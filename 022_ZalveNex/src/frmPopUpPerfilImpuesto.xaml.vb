' Popup that shows a product and the tax configurations of one tax profile. The caller sets
' Producto and PerfilImpuesto before the control loads. On Loaded, the grid columns are defined
' and a loading indicator is shown. CargarPerfilImpuesto then fetches the profile and its tax list
' off the UI thread and fills the header text and grid.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor


Public Class frmPopUpPerfilImpuesto

    Public Property Producto As String
    ''' <summary>
    ''' Narrowed with CShort for the profile lookup, so a value outside the Short range throws
    ''' OverflowException there.
    ''' </summary>
    Public Property PerfilImpuesto As Integer


    Private Sub CrearGrillaConfgImpuestos()
        Dim Columnas As ListaColumnaGrilla

        Columnas = New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "CodIva", .Titulo = "Cod.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NomIva", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "PorceVentas", .Titulo = "Porc. Venta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "PorceIva", .Titulo = "Porc. Compra", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ClaseImp", .Titulo = "Clase Imp.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ClaseDIAN", .Titulo = "Clase DIAN", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        ' Columns must be in place before CargarPerfilImpuesto assigns Datos, which is why Loaded
        ' calls this first.
        GridConfgImpuesto.Columnas = Columnas
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    Public Async Function CargarPerfilImpuesto() As Task(Of Boolean)
        Dim PerfilImpuesto As (Respuesta As ApiResponse, PerfilImpuesto As ZalvaBex.PerfilImpuesto)
        Dim ListaPerfilImpuesto As (Respuesta As ApiResponse, Lista As List(Of IvaTipo))

        ' Task.Run keeps the UI responsive during the call, and Await resumes on the UI context so
        ' controls can be set afterwards.
        PerfilImpuesto = Await Task.Run(Function() ApiFacturacion.GetPerfilImpuestoPorCodigo(CShort(Me.PerfilImpuesto), False))
        If PerfilImpuesto.Respuesta.Resultado = ApiEstado.OK Then
            ' Only requested once the profile itself was found.
            ListaPerfilImpuesto = Await Task.Run(Function() ApiFacturacion.GetBusquedaProductoImpuesto(Me.PerfilImpuesto))

            If ListaPerfilImpuesto.Lista.Count <> 0 Then
                txbPerfilImpuesto.ValordelControl = $"{PerfilImpuesto.PerfilImpuesto.Codigo} {PerfilImpuesto.PerfilImpuesto.Nombre}"
                GridConfgImpuesto.Datos = ListaPerfilImpuesto.Lista
            Else
                AlbeNor.PeldenixMensaje.Mostrar("El perfil de Impuesto no tiene Configuraciones", "", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
        Else
            ' On a failed lookup the popup stays open with both fields unfilled.
            AlbeNor.PeldenixMensaje.Mostrar(PerfilImpuesto.Respuesta.DetalleTexto(), "Error cargando el perfil de Impuesto del Producto Seleccionado", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If

        ' Every branch returns True, so the result does not report success.
        Return True
    End Function


    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        txbProducto.ValordelControl = Producto
        CrearGrillaConfgImpuestos()

        PeldenixCargando.SetCargando(Me, "Cargando Perfil Impuesto del Producto...")
        Await CargarPerfilImpuesto()
        PeldenixCargando.RemoveCargando(Me)
    End Sub
End Class
