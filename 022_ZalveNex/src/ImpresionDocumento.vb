''' <summary>
''' Paper sizes offered by frmDocumentoPrint. The value is also the index in its paper list
''' (Carta, Oficio, Media Carta), so the order must stay the same.
''' </summary>
Public Enum TamañoPagina
    Carta
    Oficio
    MediaCarta
End Enum

''' <summary>
''' What frmDocumentoPrint does with the report: print it, show it, or send it by e-mail as PDF.
''' </summary>
Public Enum ImprimirAccion
    IMPRIMIR
    VISTAPREVIA
    ENVIAREMAIL
End Enum

''' <summary>
''' POS ticket models stored in Comprobante.ModeloFacturaPos; the codes are those of the POS
''' entries of FormatoReporte.ListaModelos (1 = 57 mm ticket, 2 = 80 mm ticket).
''' </summary>
Public Enum ModeloFacturaPOS
    PRECARGADO5PULG = 1
    PRECARGADO8PULG = 2
End Enum

''' <summary>
''' A paper orientation offered by frmProductoImprimirStickers.
''' </summary>
Public Class Orientacion
    Public Property Id As Integer
    Public Property Nombre As String
End Class
