''' <summary>
''' Describes one level: its number, name, size, data type, format, Saltar value and Contabiliza
''' flag.
''' </summary>
Public Class Nivel
    Public Property NumeroNivel As Short
    Public Property NombreNivel As String
    Public Property TamanoNivel As Short
    Public Property TipoDato As String
    Public Property Contabiliza As Boolean
    Public Property Formato As String
    Public Property Saltar As Integer
End Class
