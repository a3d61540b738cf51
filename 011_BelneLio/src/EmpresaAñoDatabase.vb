''' <summary>
''' One working year of the company that has its own database; callers bound date pickers with it.
''' </summary>
Public Class EmpresaAñoDatabase
    Public Property Año As Integer
End Class
