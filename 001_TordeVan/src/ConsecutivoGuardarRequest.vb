Imports Newtonsoft.Json

''' <summary>
''' Petición para crear o modificar un consecutivo de Almacen.
''' </summary>
''' <remarks>En creación, mapea a MotorConsecutivo.Agregar. En modificación, mapea a MotorConsecutivo.Modificar.</remarks>
Public Class ConsecutivoGuardarRequest

    ''' <summary>
    ''' Identificador único del consecutivo. Cuando se envía en la ruta (PUT), sobrescribe este valor.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Id As String

    ''' <summary>
    ''' Identificador único del tipo de movimiento al que pertenece el consecutivo.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property TipoMovimientoId As String

    ''' <summary>
    ''' Código del consecutivo.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Codigo As String

    ''' <summary>
    ''' Nombre descriptivo del consecutivo.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Nombre As String

    ''' <summary>
    ''' Periodicidad de reinicio. Valores: ANUAL, MENSUAL, SIN_REINICIO.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Periodicidad As String

    ''' <summary>
    ''' Valor inicial del consecutivo.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property ValorDesde As Long?

    ''' <summary>
    ''' Valor máximo permitido. Si es nulo, el consecutivo es ilimitado.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property ValorHasta As Long?

    ''' <summary>
    ''' Incremento aplicado al consecutivo.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Incremento As Integer?

    ''' <summary>
    ''' Prefijo opcional.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Prefijo As String

    ''' <summary>
    ''' Sufijo opcional.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Sufijo As String

    ''' <summary>
    ''' Longitud numérica rellenada con ceros.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property LongitudNumerica As Integer?

    ''' <summary>
    ''' Separador opcional.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Separador As String

    ''' <summary>
    ''' Motivo o descripción del cambio. Se envía al servidor como Comentario.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Motivo As String

End Class
