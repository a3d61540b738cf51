''' <summary>
''' Registro y control de la gestión de cada empresa o BD
''' </summary>
Public Class GestionBaseDatos
    ''' <summary>
    ''' New entries start unselected until a caller marks one while iterating a collection.
    ''' </summary>
    Public Sub New()
        Seleccionado = False
    End Sub
    ''' <summary>
    ''' ID o secuencia de la tabla
    ''' </summary>
    Public Property Id() As Integer
    ''' <summary>
    ''' Nombre de la Base de datos
    ''' </summary>
    Public Property NombreBD() As String
    ''' <summary>
    ''' Tamaño actual de la Base de datos 
    ''' </summary>
    ''' <returns>MB</returns>
    Public Property Tamaño() As String
    ''' <summary>
    ''' Estado actual de la BD
    ''' </summary>
    Public Property Estado() As String
    ''' <summary>
    ''' Identifica que objeto fue seleccionado cuando miestras se iteran en una colección
    ''' </summary>
    Public Property Seleccionado() As Boolean
    ''' <summary>
    ''' Tamaño de la BD 
    ''' </summary>
    Public ReadOnly Property TamañoBD() As String
        Get
            ' Tamaño is a String, so + concatenates: "250" gives "250 MB". A Nothing Tamaño
            ' yields " MB".
            Return Tamaño + " MB"
        End Get
    End Property
End Class
