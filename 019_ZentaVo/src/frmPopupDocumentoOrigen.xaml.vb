' Shows a source document in a popup user control, with a header grid holding one row and a
' movements grid holding its detail lines. When the control loads, it checks DocumentoOrigen,
' defines the columns of both grids and then binds the data. DocumentoOrigen must be assigned by
' the caller before loading. A TipoDocumento of "IN" reads the document as inventory, and any
' other value reads it as accounting.
Imports System.Windows
Imports System.Windows.Automation
Imports System.Windows.Controls
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpDocumentoOrigen

    ''' <summary>
    ''' Declared without a type, so it holds Object, and member access on it such as TipoDocumento
    ''' is resolved at run time.
    ''' </summary>
    Public DocumentoOrigen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' No Exit Sub follows the close request, so the grid setup and data load below still run,
        ' and the Try in CargarDatosDocumento catches the exception raised by reading a member of
        ' Nothing.
        If IsNothing(Me.DocumentoOrigen) Then
            PeldenixMensaje.Mostrar("El Documento Origen es invalido o esta vacio")
            PeldenixVentana.Cerrar(Nothing, Me)
        End If

        Me.CrearGrillaDocumento()
        Me.CrearGrillaMovimientos()
        Me.CargarDatosDocumento()

    End Sub

    ''' <summary>
    ''' The same five columns serve both header types that CargarDatosDocumento may assign.
    ''' </summary>
    Private Sub CrearGrillaDocumento()
        Dim _Cols As New ListaColumnaGrilla

        _Cols.Add(New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "NumComprobante", .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Me.GridDocumentos.Columnas = _Cols
    End Sub

    Private Sub CrearGrillaMovimientos()
        Dim _Cols As New ListaColumnaGrilla

        _Cols.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ' This is the only column in either grid with AutoAncho set.
        _Cols.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _Cols.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cant Pres", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _Cols.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Valor and ValorIva are the only columns typed DecimalCondicionado, and both are right
        ' aligned.
        _Cols.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        _Cols.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        _Cols.Add(New ColumnaGrilla With {.Dato = "DC", .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        Me.GridMovimientos.Columnas = _Cols
    End Sub

    Private Sub CargarDatosDocumento()
        Try
            ' Only the exact code "IN" selects the inventory branch.
            If Me.DocumentoOrigen.TipoDocumento = "IN" Then
                Dim _LItems As New List(Of DocumentoInventario)
                ' Assigning the Object field to a typed variable converts it at run time, and a
                ' mismatch throws an exception that the Catch below absorbs.
                Dim _DocIn As DocumentoOrigenInventario = Me.DocumentoOrigen
                ' The single header is wrapped in a one-item list before being assigned to the
                ' grid's Datos.
                _LItems.Add(_DocIn.Encabezado)
                Me.GridDocumentos.Datos = _LItems

                Me.GridMovimientos.Datos = _DocIn.Movimientos

            Else
                Dim _Items As New List(Of Documento)
                Dim _DocInCont As DocumentoOrigenContabilidad = Me.DocumentoOrigen
                _Items.Add(_DocInCont.Encabezado)
                Me.GridDocumentos.Datos = _Items

                Me.GridMovimientos.Datos = _DocInCont.Movimientos
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this runs.
    ''' </summary>
    Private Sub GridDocumentos_EnfocaItem(sender As Object, e As EventArgs)

    End Sub


End Class
