Imports ElreNor.Modelos
Imports BelneLio.IdentificacionesTributarias

''' <summary>
''' Extensión ligera de DetalleFacturaXml para uso en VentanaListadoDocumentosImportado
''' Incluye MovimientoInventario para cargar desde CapaServicio
''' Compatible con VentanaAdicionRecepcionMercancia
''' </summary>
Public Class DetalleFacturaExtendido
    Inherits DetalleFacturaXml

    Public Property MovimientoInv As MovimientoInventario
    Public Property PuedeModificar As Boolean = True
    Public Property CodigoExternoElegido As String
    Public Property PresentacionElegida As Short
    'Indica que el movimiento contiene el producto, pero los demas campos (como precio) fueron ingresados por el usuario
    'al momento de realizar la importación
    Public Property MovimientoPersonalizado As Boolean = False

    ''' <summary>
    ''' Valida si el detalle tiene información mínima requerida
    ''' </summary>
    Public Function EsValido() As Boolean
        ' A detail without an assigned movement is reported as not valid.
        ' Whitespace-only Producto passes here but fails ValidarParaImportar.
        ' CodigoPresentacion zero counts as valid.
        Return MovimientoInv IsNot Nothing AndAlso
               Not String.IsNullOrEmpty(MovimientoInv.Producto) AndAlso
               MovimientoInv.CodigoPresentacion >= 0
    End Function

    ''' <summary>
    ''' Valida si el detalle está listo para importar (validaciones estrictas)
    ''' </summary>
    Public Function ValidarParaImportar(ByRef mensajeError As String) As Boolean
        ' Checked first so that reading Producto below cannot hit a missing movement. Both
        ' failures give the same message.
        If MovimientoInv Is Nothing Then
            mensajeError = $"Línea {NumeroLinea}: Producto no mapeado"
            Return False
        End If

        If String.IsNullOrWhiteSpace(MovimientoInv.Producto) Then
            mensajeError = $"Línea {NumeroLinea}: Producto no mapeado"
            Return False
        End If

        ' Cleared on success so that a message left from an earlier failed line is not carried
        ' over.
        mensajeError = String.Empty
        Return True
    End Function
End Class
