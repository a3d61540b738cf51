' Adds to the product creation form an import wizard for presentations and a set of event handlers
' for the form's controls. SeleccionarArchivo configures a frmImportarAsistente with a column list
' keyed to Presentacion properties, subscribes the confirmation handler and shows the wizard.
' validarFormatoAImportar scans a DataTable for rows whose ErrorValidacion field is filled. The
' remaining handlers open related query windows for ProductoActual, cap a percentage value, move
' keyboard focus and trim a product code. The field lastKeyPressTime is shared across calls to
' txbProducto_CambioValor and separates very fast input from ordinary typing.
Imports ZalvaBex
Imports AlbeNor
Imports DevExpress.Xpf.Grid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports MelnoLia


Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl

#Region "Importar Presentacion"
    ''' <summary>
    ''' Steps run in order: create the wizard, attach the handler, build the columns, assign them
    ''' and show the wizard owned by this control. Only Producto, CodigoPresentacion and Cantidad
    ''' are marked CampoObligatorio. Every other column is optional.
    ''' </summary>
    Private Sub SeleccionarArchivo()

        Dim frmImportar As frmImportarAsistente = New frmImportarAsistente With {
            .NombreTipoObjeto = "Presentacion",
            .AutoAjustaColumnas = False
        }
        ' The handler is attached before the wizard is shown, so a confirmation made while it is
        ' open reaches this form.
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        Dim ListaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        With ListaColumnas
            ' Each ColumnaGrilla pairs a Presentacion property name (Dato) with its title, grid
            ' data type, help note, grid width and spreadsheet width and format.
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Producto), .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el codigo del producto al que se le va a asigar la presentacion Ejemplo: 000001", .Ancho = 60, .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            ' This Dato is a literal rather than NameOf, so the compiler does not check it against
            ' a Presentacion member the way it checks the other columns.
            .Add(New ColumnaGrilla With {.Dato = "CodigoPresentacion", .Titulo = "Codigo Presentacion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el codigo del la presentacion", .Ancho = 60, .AnchoEnExcel = 20, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Descripcion), .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar la descripcion de la presentacion.", .Ancho = 60, .AnchoEnExcel = 40, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Cantidad), .Titulo = "Cantidad Presentacion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar la Cantidad de la Presentacion", .Ancho = 60, .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Peso), .Titulo = "Peso/Gr", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el peso de la presentacion si es necesario de lo contrario dejelo vacio o en 0.", .Ancho = 60, .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Predeterminado), .Titulo = "Predeterminado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar '1' para marcar la presentacion como predeterminada de lo contrario '0'", .Ancho = 60, .AnchoEnExcel = 15, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Renta), .Titulo = "Renta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el valor de renta de la presentacion si es necesario de lo contrario dejelo vacio o en 0.", .Ancho = 60, .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})
            ' Valor, UltimoValorCompra, UltimoValorVenta and Activo set no Ancho, so they take
            ' whatever default ColumnaGrilla gives.
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Valor), .Titulo = "Precio Venta Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.UltimaCompra), .Titulo = "Ultima Compra", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar la fecha de la ultima compra de la presentacion si es necesario de lo contrario dejelo vacio. Ejemplo: 16/09/2024", .Ancho = 60, .AnchoEnExcel = 15, .FormatoEnExcel = FormatoColumna.Fecha, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.UltimoValorCompra), .Titulo = "Valor Ultima Compra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el valor de la ultima compra de la presentacion si es necesario de lo contrario dejelo vacio o en 0.", .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.UltimaVenta), .Titulo = "Ultima Venta", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar la fecha de la ultima Venta de la presentacion si es necesario de lo contrario dejelo vacio. Ejemplo: 16/09/2024", .Ancho = 60, .AnchoEnExcel = 15, .FormatoEnExcel = FormatoColumna.Fecha, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.UltimoValorVenta), .Titulo = "Valor Ultima Venta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el valor de la ultima compra de la presentacion si es necesario de lo contrario dejelo vacio o en 0.", .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})

            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.CodigoBarras), .Titulo = "Codigo de Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar el codigo de barras de la presentacion, de lo contrario dejelo vacio", .AnchoEnExcel = 20, .Ancho = 60, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.ListaPrecio), .Titulo = "Lista de Precio", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar la lista de precio de la presentacion, de lo contrario dejelo vacio", .AnchoEnExcel = 10, .Ancho = 60, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True})
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.Activo), .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar '1' para activo o '0' para inactivo", .AnchoEnExcel = 10, .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
            ' The error column is excluded from export and pinned to the right at width 280. Its
            ' Dato matches the field that validarFormatoAImportar reads.
            .Add(New ColumnaGrilla With {.Dato = NameOf(Presentacion.ErrorValidacion), .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = FixedStyle.Right, .Ancho = 280})
        End With
        ' The column list is assigned only after all columns are added and before the wizard is
        ' shown.
        frmImportar.ListaColumnas = ListaColumnas

        PeldenixVentana.Mostrar(frmImportar, "Importar Presentaciones", Me)
    End Sub
    ''' <summary>
    ''' Returns True when at least one row has an error text, so True means errors were found.
    ''' Example: rows holding DBNull, "" and "bad code" give True. An empty table gives False. Each
    ''' row must have an ErrorValidacion column, or the DataRow indexer throws.
    ''' </summary>
    Private Function validarFormatoAImportar(tabla As DataTable) As Boolean
        Dim hayErrores As Boolean = False

        For Each fila As DataRow In tabla.Rows
            ' Both DBNull and empty strings count as no error. The loop does not stop at the first
            ' error, but the result is the same.
            If Not IsDBNull(fila("ErrorValidacion")) AndAlso Not String.IsNullOrEmpty(fila("ErrorValidacion").ToString) Then
                hayErrores = True
            End If
        Next

        Return hayErrores
    End Function

#End Region

    ''' <summary>
    ''' The import button only launches the wizard. The imported rows are handled by the
    ''' confirmation handler attached there.
    ''' </summary>
    Private Sub btnImportar_Click(sender As Object, e As Windows.RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    ''' <summary>
    ''' Switching the checkbox changes txbCantidad between whole numbers and two-decimal input. Both
    ''' branches clear the value, so a number entered under the previous mode is not carried over.
    ''' </summary>
    Private Sub chbPermiteDecimales_Checked(sender As Object, e As Windows.RoutedEventArgs)
        If chbPermiteDecimales.IsChecked Then
            txbCantidad.TipodeDatos = TipodeDato.NumerosCon_2_Decimales
            txbCantidad.ValordelControl = Nothing
        Else
            txbCantidad.TipodeDatos = TipodeDato.Numeros
            txbCantidad.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' With no product loaded, nothing happens. Otherwise the movement query covers January 1 of
    ''' the working date's year through the working date itself, limited to this product and the
    ''' login office.
    ''' </summary>
    Private Sub btnKardex_Click(sender As Object, e As Windows.RoutedEventArgs)
        If Not IsNothing(ProductoActual) Then
            Dim CodProducto As String = ProductoActual.Codigo
            Dim FechaDelAno As DateTime = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)
            Dim FechaCorte As DateTime = Parametros.FechaTrabajo
            Dim OpcionesConsulta As OpcionesConsultaMovimientos = New OpcionesConsultaMovimientos

            OpcionesConsulta.FechaDesde = FechaDelAno
            OpcionesConsulta.FechaHasta = FechaCorte
            OpcionesConsulta.Producto = CodProducto
            OpcionesConsulta.Oficina = Parametros.OficinaIngreso.Codigo
            OpcionesConsulta.TipoDocumento = ""

            ' DevolverSeleccionado is False, so the query window is opened without asking it to
            ' return a chosen row.
            Dim frmConsulta = New frmConsultaMovimientosVentas With {.OpcionesConsulta = OpcionesConsulta, .DevolverSeleccionado = False}
            PeldenixVentana.Mostrar(frmConsulta, "Consulta Movimientos", Me)
        End If
    End Sub

    ''' <summary>
    ''' After a cell edit, a tax whose TextoFomaAplica is exactly "Porcentaje" has ValorAplica
    ''' capped at 100. For example, 150 becomes 100 while 80 stays. Other forms of application are
    ''' not limited here, and the text comparison is case-sensitive.
    ''' </summary>
    Private Sub gridImpuestoNoBase_EditarValorCelda(sender As Object, e As CellValueChangedEventArgs)
        Dim impuesto As ProductoImpuestosConfig = CType(e.Row, ProductoImpuestosConfig)
        If impuesto.TextoFomaAplica = "Porcentaje" Then
            If impuesto.ValorAplica > 100 Then e.Row.ValorAplica = 100
        End If
    End Sub

    ''' <summary>
    ''' Both guards must pass. A missing product or one with a blank code opens no window.
    ''' </summary>
    Private Sub btnUltCompra_Click(sender As Object, e As Windows.RoutedEventArgs)
        If IsNothing(ProductoActual) Then Exit Sub
        If String.IsNullOrWhiteSpace(ProductoActual.Codigo) Then Exit Sub
        Dim frmUltCompra = New frmUltimaCompraProducto With {.ProductoActual = ProductoActual}
        PeldenixVentana.Mostrar(frmUltCompra, "Ultimas compras del producto", Me)
    End Sub

    ''' <summary>
    ''' Enter sends focus to txbPrecioMinimo and Escape to chbPedirPrecioPOS. Setting Handled keeps
    ''' the keys from reaching the checkbox's default handling.
    ''' </summary>
    Private Sub chbRequiereBalanza_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            e.Handled = True
            txbPrecioMinimo.Enfocar()
        ElseIf e.Key = Key.Escape Then
            e.Handled = True
            chbPedirPrecioPOS.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Every change updates lastKeyPressTime, so the gap measured is always from the previous
    ''' change of this editor. On the first call the gap is measured from the field's initial value.
    ''' </summary>
    Private Sub txbProducto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try
            Dim currentTime As DateTime = DateTime.Now
            Dim pressDifference As TimeSpan = currentTime - lastKeyPressTime
            Dim keyPressThreshold As Double = pressDifference.TotalMilliseconds
            lastKeyPressTime = currentTime

            ' Changes arriving under 50 ms apart are treated as reader input and left unchanged.
            ' For example, a 30 ms gap counts as reader input and a 200 ms gap counts as typing.
            Dim tarjetaLeida As Boolean = keyPressThreshold < 50
            If tarjetaLeida Then
                e.Handled = False
            Else
                Dim codigoLeido As String = txbProducto.ValordelControl
                ' An empty or whitespace value needs no trimming, so the handler stops here.
                If String.IsNullOrWhiteSpace(codigoLeido) Then Exit Sub 'No hay código
                ' Typed codes are cut to their first six characters. For example, "1234567"
                ' becomes "123456" and "12345" is left alone.
                If txbProducto.ValordelControl.Length > 6 Then
                    txbProducto.ValordelControl = txbProducto.ValordelControl.Substring(0, 6)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
