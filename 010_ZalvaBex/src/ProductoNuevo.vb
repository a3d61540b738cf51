''' <summary>
''' Modelo para almacenar respuestas al validar un producto
''' </summary>
Public Class ResValidaProducto
    Public Property CodigoError As Integer
End Class

''' <summary>
''' Modelo para almacenar la informacion de los grupos heredados
''' </summary>
Public Class GrupoProductoHeredado
    Public Property TipodeIva As String
    Public Property TablaIva As Integer
    Public Property NomIva As String
    ''' <summary>
    ''' Decimal keeps the percentage exact in base ten, so a value like 12.5 carries no binary
    ''' rounding error.
    ''' </summary>
    Public Property PorceIva As Decimal
    Public Property Cantidad As Integer
    Public Property Etiqueta As String
    Public Property RequiereSeleccionPerfil As Boolean
    ''' <summary>
    ''' Holds 0 until a value is assigned.
    ''' </summary>
    Public Property PerfilImpuestoSecuenciaSeleccionado As Integer
End Class

''' <summary>
''' Modelo para almacenar la informacion de las asiganciones de grupo de perfil
''' </summary>
Public Class AsignacionGrupoPerfilHeredado
    Public Property TipodeIva As String
    Public Property TablaIva As Integer
    Public Property PerfilImpuestoSecuencia As Integer
End Class
