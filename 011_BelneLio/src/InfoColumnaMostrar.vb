''' <summary>
''' Informacion necesaria para mostrar en visor las columnas de los procesos
''' </summary>
Public Class InfoColumnaMostrar
    ''' <summary>
    ''' Identificador de columna en formatos exogenas
    ''' </summary>
    Public Property Secuencial As Integer
    ''' <summary>
    ''' Tipo de relación de la columna
    ''' </summary>
    Public Property Categoria As Byte
    ''' <summary>
    ''' Tipo de dato de la columna
    ''' </summary>
    Public Property Tipo As Byte
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property NombreColumna As String
    ''' <summary>
    ''' Nombre que se presentara en el visor
    ''' </summary>
    Public Property TextoMostrar As String
End Class
