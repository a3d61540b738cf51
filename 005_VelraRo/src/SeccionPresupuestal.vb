''' <summary>
''' Budget section. Its code is text, so leading zeros are kept.
''' </summary>
Public Class SeccionPresupuestal

    Public Property CodSeccion As String
    Public Property Descripcion As String
    Public Property DescripcionSeccion As String
    Public Property Habilitado As Boolean '' Para validar si es una seccion presupuestal existente en la empresa o para ser importada

End Class
