' Shows the product list from the billing API in a grid and offers Excel export, printing of the
' filtered rows, a tax profile popup for the selected row, a bulk field-update popup and two
' spreadsheet import wizards: one for products with presentations and one for product tax
' settings. The first Loaded event builds the icons and columns, loads the products, adds a
' context-menu action and attaches the screen to Observable. The cargoForm flag makes every later
' Loaded do nothing. Every reload goes through CargarProductos, which fetches the list off the UI
' thread and replaces both ListaProductos and the grid data. Each import wizard is set up here
' with its column definitions and calls back through ConfirmaImportacion. Its handler then either
' closes the wizard or puts the rows the service returned back into the wizard grid.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

''' <summary>
''' Product inquiry screen. It registers as an observer on first load, so any ActualizarProductos
''' notification, including those it raises itself, reloads the grid.
''' </summary>
Public Class frmProductoInforme
    Implements IObserver

    ''' <summary>
    ''' Holds the last list that loaded with ApiEstado.OK. CargarProductos replaces it as a whole
    ''' and never merges into it. BtnImprimir_Click prints it in full when reading the grid's
    ''' filtered rows throws.
    ''' </summary>
    Dim ListaProductos As New List(Of Producto)
    ''' <summary>
    ''' Set to True only at the end of the first UserControl_Loaded. It keeps later Loaded events
    ''' from rebuilding the columns, adding a second "Ver Configuracion Impuesto" menu item and
    ''' attaching to Observable again.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Carga las imagenes de los iconos del formulario
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ' Icons are loaded from resources embedded in the AlbeNor assembly, referenced by
        ' relative pack paths.
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnActualizaValorCampo.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnImportarImp.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Productos_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Crea las columnas de la grilla Productos
    ''' </summary>
    Private Sub CrearGrillaProductos()

        ' Every column is bound through NameOf on a Producto property, so renaming a property
        ' breaks the build rather than leaving an empty column.
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Codigo), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Nombre), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 400})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.NumeroNivel), .Titulo = "Nivel", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ' Flag columns bind to the Texto* properties with TipoDatoGrilla.Texto, so the grid shows
        ' those text values and not raw booleans.
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoManejaIva), .Titulo = "ManejaIVA", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.PorceIva), .Titulo = "%IVA", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoManejaPerfilImpuesto), .Titulo = "ManejaImpuesto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ' Only this column sets FormatoDato. With the .NET custom pattern "##,##0.0", a culture
        ' that groups with commas and uses a dot for decimals shows 1234.56 as "1,234.6" and 0 as
        ' "0.0".
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.PorcImpuesto), .Titulo = "%IMPUESTO", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "##,##0.0", .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoManejaSerie), .Titulo = "ManejaSerie", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoManejaVencimiento), .Titulo = "ManejaVencimiento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Referencia), .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Estado), .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Categoria), .Titulo = "Categoria", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.NombreCategoria), .Titulo = "NombreCategoria", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Marca), .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.NombreMarca), .Titulo = "NombreMarca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.CodigoBarras), .Titulo = "CodigoBarras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ' Prices, costs and quantities use DecimalCondicionado. The money columns are
        ' right-aligned, and the stock column (CantidadFinal, titled "Existencia") is centered.
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.PrecioMinimo), .Titulo = "PrecioMinimo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.PrecioVenta), .Titulo = "PrecioVenta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.PrecioMaximo), .Titulo = "PrecioMaximo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.CostoPromedio), .Titulo = "CostoPromedio", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' The grid header reads "Existencia" while the bound property is CantidadFinal.
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.CantidadFinal), .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.UltimoValorCompra), .Titulo = "ValUltCompra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.UltimoValorVenta), .Titulo = "ValUltVenta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TipoProducto), .Titulo = "TipoProducto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoIndividualizado), .Titulo = "Individualizado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.CodConfigIND), .Titulo = "CodConfigIND", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoRequiereBalanza), .Titulo = "Balanza", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.TextoPedirPrecio), .Titulo = "PedirPrecio", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})

        ' Assigning Columnas sets the grid's whole column list at once. UserControl_Loaded calls
        ' this before CargarProductos assigns Datos.
        gridProductos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Runs from the context-menu item that UserControl_Loaded adds to gridProductos.AccionesMenu.
    ''' If no row is selected, ItemSeleccionado gives Nothing and the click does nothing.
    ''' </summary>
    Private Sub MenuVerConfgImpuestos_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim prd As Producto = gridProductos.ItemSeleccionado
        If Not IsNothing(prd) Then
            ' A PerfilImpuesto of 0 is treated as "no tax profile", and only a message is shown
            ' instead of the popup.
            If prd.PerfilImpuesto <> 0 Then
                dim frm as frmPopUpPerfilImpuesto = New frmPopUpPerfilImpuesto()
                frm.Producto = prd.Nombre
                frm.PerfilImpuesto = prd.PerfilImpuesto
                ' The popup gets only the product name and the profile code. The two numbers are
                ' passed to PeldenixVentana.Mostrar along with the title and this control as
                ' owner.
                PeldenixVentana.Mostrar(frm, "Perfil de Impuesto del Producto Seleccionado", Me, 350,560)
            Else
                PeldenixMensaje.Mostrar("El Producto Seleccionado no maneja un perfil de Impuesto")
            End If
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Export is fully delegated to the grid, so it covers whatever the grid currently shows.
        gridProductos.ExportarExcel()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Passes Nothing as the result when closing the window that hosts this control.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Builds a new product import wizard on each call. The handler is attached to that instance
    ''' alone, so one click wires one handler to one wizard.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim frmImportarAsistente As New frmImportarAsistente
        frmImportarAsistente.NombreTipoObjeto = "Productos"
        frmImportarAsistente.AutoAjustaColumnas = False
        ' FrmImportar_ConfirmaImportacion receives this wizard as sender and the entered data as
        ' e.ListaDatos.
        AddHandler frmImportarAsistente.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        Dim columnas As New ListaColumnaGrilla
        ' Only this column sets CampoObligatorio. The note asks for six-digit codes such as
        ' 000001, and the sheet format is Texto.
        columnas.Add(New ColumnaGrilla With {.Dato = "codigo", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60, .AnchoEnExcel = 10, .Nota = "Numero de Producto de 6 Digitos Ejemplo: 000001", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 120, .AnchoEnExcel = 40, .Nota = "Nombre del Producto", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        ' The note is built with six placeholders, {0} to {5}, and six vbNewLine arguments, so
        ' each letter option appears on its own line. ListaValidaTexto accepts only the six
        ' letters named in the note.
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoProducto", .Titulo = "Tipo Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Escribir la letra del tipo de producto {0} P = Producto {1} S = Servicio {2} R = Promoción {3} D = Derivado {4} C = Consumo {5} I = Item", vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .ListaValidaTexto = {"P", "S", "R", "D", "C", "I"}, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "DescCorta", .Titulo = "Nombre POS", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Descripcion Corta del Producto", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "A (Activo) I (Inactivo)", .ValidarDatoEnExcel = True, .ListaValidaTexto = {"A", "I"}, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Referencia del Producto", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        ' Boolean columns are typed as 0 or 1 in the sheet, which is why they use
        ' FormatoColumna.Numero while TipoDato is Booleano.
        columnas.Add(New ColumnaGrilla With {.Dato = "PermiteCantDec", .Titulo = "Permite Cantidad Decimal", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        columnas.Add(New ColumnaGrilla With {.Dato = "PedirPrecioPOS", .Titulo = "Pedir Precio POS", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        columnas.Add(New ColumnaGrilla With {.Dato = "RequiereBalanza", .Titulo = "Requiere Balanza en Ventas", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        ' The three price columns are DecimalCondicionado in the grid but formatted as Texto in
        ' the sheet.
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMinimo", .Titulo = "Precio Minimo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        ' PrecioVenta is titled "Precio Medio" in the wizard, but "PrecioVenta" in the main grid.
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioVenta", .Titulo = "Precio Medio", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximo", .Titulo = "Precio Maximo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioIncluyeIva", .Titulo = "Precio Incluye Iva", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})

        ' Unit of measure and brand (Marca) are entered by name, while Categoria and
        ' PerfilImpuesto are entered by code.
        columnas.Add(New ColumnaGrilla With {.Dato = "UMedida", .Titulo = "Unidad de Medida", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el nombre de la unidad de medida", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Categoria", .Titulo = "Categoria", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el codigo de la categoria", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "Marca", .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar el nombre de la marca.", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "PerfilImpuesto", .Titulo = "Perfil Impuesto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe colocar el codigo del perfil de impuesto, esto me indica si el producto tiene impuesto.", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "VrConsumo", .Titulo = "Valor Consumo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})

        columnas.Add(New ColumnaGrilla With {.Dato = "ManejaSeriales", .Titulo = "Maneja Seriales", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        columnas.Add(New ColumnaGrilla With {.Dato = "ManejaLote", .Titulo = "Maneja Lotes", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        columnas.Add(New ColumnaGrilla With {.Dato = "ManejaTallas", .Titulo = "Maneja Talla", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = String.Format("Digitar el numero {0} 0 = NO {1} 1 = Si", vbNewLine, vbNewLine), .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Numero})
        ' Several sizes go in one cell as comma-separated codes, for example "1,L,3,S". Codigos de
        ' Barras uses the same comma rule.
        columnas.Add(New ColumnaGrilla With {.Dato = "listaTallas", .Titulo = "Lista Tallas", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = " Para ingresar varias tallas se debe separar el codigo de la talla por comas(,) Ejemplo: 1,L,3,S", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CodigosBarras", .Titulo = "Codigos de Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Para ingresar varios codigos de barras se debe serpara por comas(,) Ejemplo: 544455,4444454,654545", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})

        columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionPresenta", .Titulo = "Descripcion Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True, .Nota = "Nombre Corto de la Presentacion Ejemplo: UNIDAD", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        ' This is the only column that uses FormatoColumna._decimal in the sheet.
        columnas.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar la Cantidad de la Presentacion", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna._decimal})
        columnas.Add(New ColumnaGrilla With {.Dato = "PesoPresentacion", .Titulo = "Peso Presentacion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Digitar Peso de la Presentacion", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorPresentacion", .Titulo = "Valor Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe Digitar Algun Valor Numerico", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True})
        ' Unlike the other import columns, CodConfigInd sets neither ValidarDatoEnExcel nor
        ' FormatoEnExcel.
        columnas.Add(New ColumnaGrilla With {.Dato = "CodConfigInd", .Titulo = "Config Individualizado", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Configuracion Producto individualizado"})


        ' The column is named ErrorValidacion because validarFormatoAImportar reads that name from
        ' the confirmed table. It is left out of exports, fixed to the right edge and given 300
        ' width so row errors stay visible.
        columnas.Add(New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right, .Ancho = 300})
        frmImportarAsistente.ListaColumnas = columnas

        ' Showing the wizard ends this method. The import itself continues in
        ' FrmImportar_ConfirmaImportacion once the user confirms.
        PeldenixVentana.Mostrar(frmImportarAsistente, "Importar Productos", Me)

    End Sub

    ''' <summary>
    ''' Returns True when any row has an ErrorValidacion that is neither DBNull nor empty, so True
    ''' means "errors found" rather than "valid". Every row is visited with no early exit. An empty
    ''' table returns False. For example, rows holding DBNull, "" and "Codigo invalido" give True.
    ''' If the column is missing, the DataRow indexer throws ArgumentException, which the caller's
    ''' Try catches.
    ''' </summary>
    Private Function validarFormatoAImportar(tabla As DataTable) As Boolean
        Dim esError As Boolean = False
        For Each fila As DataRow In tabla.Rows
            ' DBNull is checked first because its ToString gives an empty string, which would
            ' otherwise look like "no error" by chance rather than by rule.
            If Not IsDBNull(fila("ErrorValidacion")) Then
                If Not String.IsNullOrEmpty(fila("ErrorValidacion").ToString()) Then
                    esError = True
                End If
            End If
        Next

        Return esError
    End Function

    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    Private Sub BtnActualizaValorCampo_Click(sender As Object, e As RoutedEventArgs)
        ' The popup's return value is only tested for Nothing. Its contents are not used here.
        Dim resultado = PeldenixVentana.Mostrar(new frmPopUpProductoActualizaDatos(), "Actualizar Datos Producto", Me , 550,900)

        If resultado IsNot Nothing Then
            ' This screen is itself an observer after its first load, so this notification reloads
            ' gridProductos through UpdateFromObservable along with any other attached observers.
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
        End If
    End Sub

    ''' <summary>
    ''' Same wizard setup as SeleccionarArchivo, but for tax settings per product. It is wired to
    ''' FrmImportarImpuestos_ConfirmaImportacion.
    ''' </summary>
    Private Sub SeleccionarArchivoImpuestos()
        Dim frmImportarAsistente As New frmImportarAsistente
        frmImportarAsistente.NombreTipoObjeto = "ImpuestosProductos"
        frmImportarAsistente.AutoAjustaColumnas = False
        AddHandler frmImportarAsistente.ConfirmaImportacion, AddressOf FrmImportarImpuestos_ConfirmaImportacion
        Dim columnas As New ListaColumnaGrilla
        ' CodProducto sets no ValidarDatoEnExcel, CampoObligatorio or FormatoEnExcel, unlike the
        ' three columns after it.
        columnas.Add(New ColumnaGrilla With {.Dato = "CodProducto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60, .AnchoEnExcel = 10, .Nota = "Numero de Producto de 6 Digitos Ejemplo: 000001"})
        columnas.Add(New ColumnaGrilla With {.Dato = "SecuenciaTipoIva", .Titulo = "Perfil Impuesto Configuracion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe colocar el codigo de la configuracion de el perfil de impuesto, esto me indica que configuracion del tipo de iva debo aplicar.", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "CodTipoIva", .Titulo = "Codigo Iva", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe colocar el codigo del iva que se configuro con la configuracion del perfil de impuesto, este codigo pertenece al menu tipos de impuestos.", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorAplica", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe colocar el valor del impuesto que se quiere aplicar al producto.", .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto})


        ' Same error column as the product import. Rows sent back by the service are shown in it
        ' through ActualizarDatosGrilla.
        columnas.Add(New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right, .Ancho = 300})
        frmImportarAsistente.ListaColumnas = columnas

        ' The window title is the same "Importar Productos" used by the product import.
        PeldenixVentana.Mostrar(frmImportarAsistente, "Importar Productos", Me)

    End Sub

    Private Sub btnImportarImpuestos_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivoImpuestos()
    End Sub

    ''' <summary>
    ''' Prints the rows that pass the grid's current filter, with the filter text passed to the
    ''' report. If reading either of them throws, the full ListaProductos is printed and textoFiltro
    ''' stays Nothing. When there are no rows, nothing happens and no message is shown.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim listaImprimir As New List(Of Producto)
        Dim textoFiltro As String = Nothing
        Try
            listaImprimir = gridProductos.GetDatosFiltrados(Of Producto)()
            textoFiltro = gridProductos.GetTextoFiltro()
        Catch ex As Exception
            ' This fallback list may differ from what the grid shows if a filter was active.
            listaImprimir = ListaProductos
        End Try

        ' Zero rows skip the loading overlay and the report entirely.
        If listaImprimir.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            ' The report is built on a thread-pool thread through Task.Run, and
            ' Parametros.GetReportSesion() is also called inside that lambda on the worker thread.
            ' Await brings execution back so the overlay can be removed before the preview opens.
            Dim reporte As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptProductos(listaImprimir, textoFiltro, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Product import handler. It checks the rows flagged in the wizard, converts the table, sends
    ''' it to the service off the UI thread, and then closes the wizard on success or refills its
    ''' grid with the service's rows on failure. If the service returns Nothing, the overlay is
    ''' removed and the wizard stays open with no message.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim tabla As DataTable = e.ListaDatos
        ' The cast holds because SeleccionarArchivo attaches this handler only to
        ' frmImportarAsistente instances.
        Dim frm As frmImportarAsistente = CType(sender, frmImportarAsistente)
        Try
            ' A True result means at least one row already has a format error in ErrorValidacion,
            ' so the service is not called.
            If validarFormatoAImportar(tabla) Then
                PeldenixMensaje.Mostrar("La lista de Productos presenta errores de Formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                ' The table is mapped into DatosImportarProductoPresentacion items, and an empty
                ' result is reported instead of sent.
                Dim listaImportar As List(Of DatosImportarProductoPresentacion) = TableToClass.ToLIst(Of DatosImportarProductoPresentacion)(tabla)
                If listaImportar.Count > 0 Then
                    PeldenixCargando.SetCargando(frm, "Importando listado de productos")
                    ' Task.Run keeps the UI thread free while the service call runs. Await returns
                    ' to the UI thread for the message boxes and grid updates.
                    Dim respuesta = Await Task.Run(Function() ApiFacturacion.SetImportaProductos(listaImportar))
                    PeldenixCargando.RemoveCargando(frm)
                    ' If the service returns Nothing, neither branch runs, so the wizard stays
                    ' open with no feedback.
                    If Not IsNothing(respuesta) Then
                        If respuesta.Item1.Resultado = ApiEstado.OK Then
                            PeldenixMensaje.Mostrar("Productos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                            ' Notifying ActualizarProductos also reaches this screen through
                            ' UpdateFromObservable, so other observers refresh before the wizard
                            ' closes.
                            Observable.Notify(TiposEventosObservables.ActualizarProductos)
                            PeldenixVentana.Cerrar(Nothing, frm)
                            PeldenixCargando.SetCargando(frm, "Actualizando listado de productos")
                            ' After a successful import, the shared
                            ' ApiFacturacion.ListaPresentaciones is reset to an empty list, just
                            ' as CargarProductos resets ApiFacturacion.ListaProductos.
                            ApiFacturacion.ListaPresentaciones = New List(Of Presentacion)
                            ' This reload runs in addition to the one started by the notification
                            ' above, so the product list is fetched twice after an import.
                            Await CargarProductos()
                            PeldenixCargando.RemoveCargando(frm)
                        Else
                            ' The hint is added to Detalle before DetalleTexto() is called, so it
                            ' shows up in the same error message.
                            respuesta.Item1.Detalle.Add("Revise la lista de productos para identificar el error.")
                            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            ' Item2 holds the rows the service sent back. Converting them to a
                            ' DataTable lets the wizard show their ErrorValidacion values.
                            frm.ActualizarDatosGrilla(TableToClass.ToDataTable(Of DatosImportarProductoPresentacion)(respuesta.Item2))
                        End If
                    End If
                Else
                    PeldenixMensaje.Mostrar("La lista de productos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            End If
        Catch ex As Exception
            ' Catches conversion, service and missing-column errors alike. The overlay on frm is
            ' removed even if it was never set.
            PeldenixMensaje.Mostrar(String.Format("Ocurrio un error: {0}", ex.Message), "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            PeldenixCargando.RemoveCargando(frm)
        End Try
    End Sub

    ''' <summary>
    ''' Tax import flow. The table is converted and sent as is; row errors come back from the
    ''' service in Item2 and are shown in the wizard grid. A successful import closes the wizard but
    ''' raises no ActualizarProductos and does not reload this grid.
    ''' </summary>
    Private Async Sub FrmImportarImpuestos_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        ' Unlike the product import, this flow never calls validarFormatoAImportar before
        ' converting, so any rows flagged in the wizard still go to the service.
        Dim tabla As DataTable = e.ListaDatos
        Dim frm As frmImportarAsistente = CType(sender, frmImportarAsistente)
        Try
            Dim listaImportar As List(Of ProductoImpuestosConfig) = TableToClass.ToLIst(Of ProductoImpuestosConfig)(tabla)
            If listaImportar.Count > 0 Then
                PeldenixCargando.SetCargando(frm, "Importando listado de productos")
                Dim respuesta = Await Task.Run(Function() ApiFacturacion.SetImportaProductosImpConfiguracion(listaImportar))
                PeldenixCargando.RemoveCargando(frm)
                ' If the response is Nothing, neither branch runs, so the wizard stays open with
                ' no message.
                If Not IsNothing(respuesta) Then
                    If respuesta.Item1.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Impuestos de Productos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                        PeldenixVentana.Cerrar(Nothing, frm)
                    Else
                        ' The added text tells the user that none of the tax rows were saved, and
                        ' DetalleTexto() includes it in the message below.
                        respuesta.Item1.Detalle.Add("Revise la lista de impuestos del producto para identificar el error, no se guardo ningun impuesto.")
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        frm.ActualizarDatosGrilla(TableToClass.ToDataTable(Of ProductoImpuestosConfig)(respuesta.Item2))
                    End If
                End If
            Else
                ' Raised when the converted list has no items, before any service call.
                PeldenixMensaje.Mostrar("La lista de impuestos de los productos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(String.Format("Ocurrio un error: {0}", ex.Message), "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            PeldenixCargando.RemoveCargando(frm)
        End Try
    End Sub

    ''' <summary>
    ''' The body runs only while cargoForm is False. The order is icons, columns, product load
    ''' behind an overlay, context-menu item, Observable attach, then the flag.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            ' The columns are created before CargarProductos assigns Datos, so the first data is
            ' shown with the full column set.
            CrearGrillaProductos()
            PeldenixCargando.SetCargando(Me, "Cargando Productos...")
            Await CargarProductos()
            PeldenixCargando.RemoveCargando(Me)

            ' The menu item's icon comes from the same AlbeNor resource path used in
            ' CargarImagenesFormulario.
            Dim itemVerImpuestos As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Ver Configuracion Impuesto", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_32x32.png", UriKind.Relative))}
            AddHandler itemVerImpuestos.ItemClick, AddressOf MenuVerConfgImpuestos_ItemClick
            gridProductos.AccionesMenu.Add(itemVerImpuestos)

            ' Attaching only after the first load means a ActualizarProductos raised during that load
            ' does not start a second, overlapping load.
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarProductos is handled; every other event type is ignored. This is an Async Sub,
    ''' so the caller does not wait for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                ' The Boolean result of CargarProductos is not used, and no loading overlay is
                ' shown for reloads triggered by notifications.
                Await CargarProductos()
        End Select
    End Sub

    ''' <summary>
    ''' Resets the shared ApiFacturacion.ListaProductos, then calls GetProductos on a thread-pool
    ''' thread with the same constant arguments every time. On ApiEstado.OK, ListaProductos and the
    ''' grid get the new list. Otherwise the error detail is shown and the previous list stays in
    ''' both. It returns True on both paths, so callers cannot tell success from failure.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        ApiFacturacion.ListaProductos = New List(Of Producto)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' The field and gridProductos.Datos are given the same list object.
            ListaProductos = respuesta.Item2
            gridProductos.Datos = ListaProductos
        Else
            ' On failure the grid keeps its earlier rows, while ApiFacturacion.ListaProductos has
            ' already been replaced by an empty list.
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads no filter input. It reruns the same full load as startup, behind a loading overlay.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Productos...")
        Await CargarProductos()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

End Class
