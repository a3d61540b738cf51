''' <summary>
''' One working year of the company that has its own database; callers bound date pickers with it.
''' </summary>
Public Class EmpresaAñoDatabase
    Public Property Año As Integer
    ''' <summary>The year (Año), as the year list of the income certificate screen names it.</summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property Ano As Integer
        Get
            Return Año
        End Get
    End Property
End Class
