''' <summary>
''' Responsable de ejecutar el presupuesto
''' </summary>
Public Class UnidadEjecutora
    ''' <summary>
    ''' Id de la unidad ejecutora
    ''' </summary>
    Public Property UnidadID As Short

    ''' <summary>
    ''' Codigo de la Seccion a la que pertenece la Unidad Ejecutora
    ''' </summary>
    Public Property CodSeccion As String

    ''' <summary>
    ''' Código de la Unidad Ejecutora
    ''' </summary>
    Public Property CodigoUnidad As String

    ''' <summary>
    ''' Nombre de la Unidad Ejecutora
    ''' </summary>
    Public Property NombreUnidad As String

    ''' <summary>
    ''' Nombre del Responsable de la Unidad Ejecutora
    ''' </summary>
    Public Property Responsable As String

    ''' <summary>
    ''' Fecha de Creación en la Base de Datos
    ''' </summary>
    Public Property FechaGen As Nullable(Of DateTime)

    ''' <summary>
    ''' Usuario de Creación en la Base de Datos
    ''' </summary>
    Public Property UsrGen As String

    ''' <summary>
    ''' Fecha de última modificación en la Base de Datos
    ''' </summary>
    Public Property FechaMod As Nullable(Of DateTime)

    ''' <summary>
    ''' Usuario de última modificación en la Base de Datos
    ''' </summary>
    Public Property UsrMod As String

End Class
