''' <summary>
''' One restaurant table within an office. Unset date and number fields stay at their defaults
''' (zero, Date.MinValue) rather than Nothing.
''' </summary>
Public Class Mesa
    ''' <summary>
    ''' Código de la Oficina
    ''' </summary>
    ''' <returns></returns>
    Public Property Oficina As Short

    ''' <summary>
    ''' Número de la Mesa
    ''' </summary>
    ''' <returns></returns>
    Public Property Numero As Short

    ''' <summary>
    ''' Descripción de la Mesa
    ''' </summary>
    ''' <returns></returns>
    Public Property Descripcion As String

    ''' <summary>
    ''' Número de puestos de la Mesa
    ''' </summary>
    ''' <returns></returns>
    Public Property Puestos As Short

    ''' <summary>
    ''' Estado de la Mesa
    ''' </summary>
    ''' <returns></returns>
    Public Property Estado As String

    ''' <summary>
    ''' Fecha de la última actualización de la mesa en la API
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaUltActualizacion As DateTime

    ''' <summary>
    ''' Nombre de la oficina
    ''' </summary>
    ''' <returns></returns>
    Public Property OficinaNombre As String

    ''' <summary>
    ''' Identificador único de la mesa
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Id As String
        Get
            ' The Id joins office and table number with a hyphen, so Oficina 3 and Numero 12 give
            ' "3-12". Changing either property changes the Id.
            Return String.Format("{0}-{1}", Oficina, Numero)
        End Get
    End Property
End Class
