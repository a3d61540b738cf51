Imports VelraRo.BelneLio

''' <summary>
''' Documento de Origen Contabilidad
''' Se agregan: Encabezado y Detalle Contabilidad.
''' </summary>
Public Class DocumentoOrigenContabilidad
    Inherits DocumentoOrigenBase

    Public Sub New()
    End Sub

    Public Property Encabezado As Documento

    ''' <summary>
    ''' Movimientos holds a single Movimiento, not a list, despite the plural name.
    ''' </summary>
    Public Property Movimientos As Movimiento

End Class
