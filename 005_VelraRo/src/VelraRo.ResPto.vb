''' <summary>
''' Holds string code, name and VerRes fields plus two Date values, FechaRes and FechaIniVigencia.
''' </summary>
Public Class ResPto
    Public Property CodRes As String
    Public Property NomRes As String
    Public Property VerRes As String
    Public Property FechaRes As Date
    Public Property FechaIniVigencia As Date
End Class
