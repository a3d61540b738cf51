''' <summary>
''' One waiter tied to an office and a seller code. The only state kept is in these properties.
''' </summary>
Public Class Mesero
    ''' <summary>
    ''' Código del mesero
    ''' </summary>
    ''' <returns></returns>
    Public Property Codigo As Integer

    ''' <summary>
    ''' Nombre del Mesero
    ''' </summary>
    ''' <returns></returns>
    Public Property Nombre As String

    ''' <summary>
    ''' Código de la Oficina
    ''' </summary>
    ''' <returns></returns>
    Public Property Oficina As Short

    ''' <summary>
    ''' Código del vendedor
    ''' </summary>
    ''' <returns></returns>
    Public Property CodVendedor As Short

    ''' <summary>
    ''' Cédula de identificación
    ''' </summary>
    ''' <returns></returns>
    Public Property Identificacion As Long

    ''' <summary>
    ''' Estado del mesero
    ''' </summary>
    ''' <returns></returns>
    Public Property Estado As String

    ''' <summary>
    ''' Fecha de la última actualización del mesero en la API
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaUltActualizacion As DateTime

    ''' <summary>
    ''' Nombre de la oficina
    ''' </summary>
    ''' <returns></returns>
    Public Property OficinaNombre As String

    ''' <summary>
    ''' Nombre del vendedor asignado al Mesero
    ''' </summary>
    ''' <returns></returns>
    Public Property VendedorNombre As String

    ''' <summary>
    ''' Identificador único del mesero
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Id As String
        Get
            ' The Id is only the code as text, so 45 gives "45". Unlike Mesa, the office is not
            ' part of it.
            Return Codigo.ToString
        End Get
    End Property

    ''' <summary>
    ''' Códigos de las oficinas de mayor a menor prioridad para el descuento de inventario
    ''' </summary>
    ''' <returns></returns>
    Public Property Oficinas As New List(Of Short)

    ''' <summary>
    ''' Nothing here builds this from Oficinas or keeps the two in sync. Oficinas starts as an empty
    ''' list, so it is not Nothing unless reassigned.
    ''' </summary>
    Public Property OficinasTexto As String
End Class
