''' <summary>
''' Catalogue of the invoice and POS ticket print templates, each tied to a PDF file by
''' NombreArchivo.
''' </summary>
Public Class FormatoReporte
    ''' <summary>
    ''' Codigo is not unique across the list, because the POS tickets reuse 1 to 3. A template is
    ''' identified by Codigo together with EsPos. Entries that omit MostrarUsuario get False, so
    ''' only those set True are marked for users; the explicit False on 16 and 25 equals the
    ''' default. Entries without Descripcion keep it as Nothing. This shared list is created once
    ''' per process, so any change to it is seen by every caller.
    ''' </summary>
    Public Shared ListaModelos As New List(Of FormatoReporte) From {
        New FormatoReporte With {.Codigo = 1, .Nombre = "Factura de Venta Detallada (FV001)", .Descripcion = "Formato de factura comercial completa que incluye datos de cliente, forma de pago, detalle de productos, impuestos, descuentos y totales.", .NombreArchivo = "FV001.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 2, .Nombre = "Factura de Venta con Resumen Tributario (FV002)", .Descripcion = "Formato de factura que presenta datos del cliente, productos detallados con impuestos, descuentos aplicados y resumen tributario separado mostrando IVA e IPC/Consumo con sus respectivas bases gravables.", .NombreArchivo = "FV002.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 3, .Nombre = "Factura de Venta con Bodega y Detalle Tributario (FV003)", .Descripcion = "Formato de factura que incluye numeración de items por bodega, detalle completo de productos con cálculo de impuestos línea por línea, descuentos y separación clara de bases gravables para IVA e IPC/Consumo.", .NombreArchivo = "FV003.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 4, .Nombre = "Factura de Venta con Código del Producto (FV004)", .Descripcion = "Formato de factura que presenta códigos de producto detallados, información completa del cliente, cálculo de impuestos por línea y resumen tributario final con discriminación de IVA e IPC/Consumo.", .NombreArchivo = "FV004.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 5, .Nombre = "Factura de Venta Simplificada con Detalle (FV005)", .Descripcion = "Formato de factura con diseño simplificado que muestra descripción completa de productos, referencias, cantidades, valores unitarios, impuestos calculados por línea y resumen tributario con bases gravables.", .NombreArchivo = "FV005.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 6, .Nombre = "Factura de Venta Compacta (FV006)", .Descripcion = "Formato de factura con diseño compacto que consolida el cálculo de impuestos al final, presenta unidades y cantidades en columnas separadas.", .NombreArchivo = "FV006.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 7, .Nombre = "Factura de Venta Ultra Compacta (FV007)", .Descripcion = "Formato de factura con diseño ultra compacto optimizado para espacios reducidos, presenta información condensada de productos con códigos numéricos como referencia y cálculos de impuestos consolidados.", .NombreArchivo = "FV007.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 8, .Nombre = "Modelo FV008", .NombreArchivo = "FV008.pdf"},
New FormatoReporte With {.Codigo = 9, .Nombre = "Modelo FV009", .NombreArchivo = "FV009.pdf"},
New FormatoReporte With {.Codigo = 10, .Nombre = "Modelo FV010", .NombreArchivo = "FV010.pdf"},
New FormatoReporte With {.Codigo = 11, .Nombre = "Modelo FV011", .NombreArchivo = "FV011.pdf"},
New FormatoReporte With {.Codigo = 12, .Nombre = "Modelo FV012", .NombreArchivo = "FV012.pdf"},
New FormatoReporte With {.Codigo = 13, .Nombre = "Modelo FV013", .NombreArchivo = "FV013.pdf"},
New FormatoReporte With {.Codigo = 14, .Nombre = "Modelo FV014", .NombreArchivo = "FV014.pdf"},
New FormatoReporte With {.Codigo = 15, .Nombre = "Modelo FV015", .NombreArchivo = "FV015.pdf"},
New FormatoReporte With {.Codigo = 16, .Nombre = "Modelo FV016", .NombreArchivo = "FV016.pdf", .MostrarUsuario = False},
New FormatoReporte With {.Codigo = 17, .Nombre = "Modelo FV017", .NombreArchivo = "FV017.pdf"},
New FormatoReporte With {.Codigo = 18, .Nombre = "Modelo FV018", .NombreArchivo = "FV018.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 19, .Nombre = "Modelo FV019", .NombreArchivo = "FV019.pdf"},
New FormatoReporte With {.Codigo = 20, .Nombre = "Modelo FV020", .NombreArchivo = "FV020.pdf"},
New FormatoReporte With {.Codigo = 21, .Nombre = "Modelo FV021", .NombreArchivo = "FV021.pdf"},
New FormatoReporte With {.Codigo = 22, .Nombre = "Factura de Venta Básica sin Impuestos (FV022)", .Descripcion = "Formato de factura simplificado sin desglose de impuestos en el detalle, muestra únicamente productos, cantidades, valores unitarios, descuentos y total general. Ideal para operaciones exentas o simplificadas.", .NombreArchivo = "FV022.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 23, .Nombre = "Factura de Venta con Control de Bodega (FV023)", .Descripcion = "Formato de factura que incluye código de bodega para cada ítem, numeración secuencial de productos, cálculo detallado de IVA por línea y resumen tributario completo con bases gravables.", .NombreArchivo = "FV023.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 24, .Nombre = "Factura de Venta Moderna con Diseño a Color (FV024)", .Descripcion = "Formato de factura con diseño moderno a color, logo destacado, información estructurada en tablas, productos con sombreado alternado y totales resaltados en negro para mejor visualización.", .NombreArchivo = "FV024.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 25, .Nombre = "Modelo FV025", .NombreArchivo = "FV025.pdf", .MostrarUsuario = False},
New FormatoReporte With {.Codigo = 26, .Nombre = "Modelo FV026", .NombreArchivo = "FV026.pdf"},
New FormatoReporte With {.Codigo = 27, .Nombre = "Modelo FV027", .NombreArchivo = "FV027.pdf"},
New FormatoReporte With {.Codigo = 28, .Nombre = "Modelo FV028", .NombreArchivo = "FV028.pdf"},
New FormatoReporte With {.Codigo = 29, .Nombre = "Modelo FV029", .NombreArchivo = "FV029.pdf"},
New FormatoReporte With {.Codigo = 30, .Nombre = "Factura PCC Formato Bancario (FV030)", .Descripcion = "Formato especializado para puntos de pago o corresponsales bancarios, diseño minimalista con logo corporativo, ideal para transacciones únicas o servicios financieros con estructura simplificada.", .NombreArchivo = "FV030.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 31, .Nombre = "Factura Electrónica con Código QR (FV031)", .Descripcion = "Formato de factura electrónica corporativa con código QR para validación, diseño profesional en blanco y negro, soporta múltiples productos con descuentos y presenta información tributaria detallada.", .NombreArchivo = "FV031.pdf", .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 1, .Nombre = "Modelo Pos 57x57mm", .Descripcion = "Formato de ticket para impresoras POS de 57mm, diseño compacto con información esencial: datos empresa, número factura, fecha, detalle productos, subtotal, impuestos y total. Incluye resolución DIAN y mensaje personalizable.", .NombreArchivo = "POS57x57mm.pdf", .EsPos = True, .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 2, .Nombre = "Modelo Pos 80x80mm", .Descripcion = "Formato de ticket para impresoras POS de 80mm, diseño mejorado con logo a color, mayor espacio para información detallada, tabla de productos con presentación clara, sección de impuestos desglosada y datos de resolución DIAN.", .NombreArchivo = "POS80x80mm.pdf", .EsPos = True, .MostrarUsuario = True},
New FormatoReporte With {.Codigo = 3, .Nombre = "Modelo Pos 80x80mm linea detalle doble", .Descripcion = "Formato de ticket para impresoras POS de 80mm, diseño mejorado con logo a color, mayor espacio para información detallada, tabla de productos con presentación clara, sección de impuestos desglosada y datos de resolución DIAN, se imprime el detalle en 2 lineas adicionando referencia, bodega, valor unidad e impuestos por linea", .NombreArchivo = "POS80x80mm_3.pdf", .EsPos = True, .MostrarUsuario = True}
    }

    ''' <summary>
    ''' Unique only within the invoice group or within the POS group, never across both.
    ''' </summary>
    Public Property Codigo As Integer
    ''' <summary>
    ''' Every entry in ListaModelos sets Nombre, so it is never Nothing in the list. Unlike Codigo,
    ''' it differs for all 34 entries, so it tells apart the invoice and POS templates that share a
    ''' code. Entries with a Descripcion end the name with the file code in parentheses. For
    ''' example, invoice Codigo 1 is "...(FV001)" with NombreArchivo "FV001.pdf", while POS Codigo 1
    ''' is "Modelo Pos 57x57mm" with "POS57x57mm.pdf". The plain "Modelo FVnnn" names carry the same
    ''' number as their file.
    ''' </summary>
    Public Property Nombre As String
    ''' <summary>
    ''' Nothing for the "Modelo FVnnn" entries that give no text.
    ''' </summary>
    Public Property Descripcion As String
    ''' <summary>
    ''' File name only, with no folder; each entry names a different file.
    ''' </summary>
    Public Property NombreArchivo As String
    ''' <summary>
    ''' Defaults to False when an entry leaves it out.
    ''' </summary>
    Public Property MostrarUsuario As Boolean
    ''' <summary>
    ''' True only for the thermal ticket templates; every invoice entry keeps False.
    ''' </summary>
    Public Property EsPos As Boolean = False

End Class
