''' <summary>
''' Carries an action's id, code, name, description and active flag, plus the Seleccionar and
''' RequierePasoHacia booleans.
''' </summary>
Public Class Acciones
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean

    Public Property Seleccionar As Boolean
    Public Property RequierePasoHacia As Boolean
End Class
