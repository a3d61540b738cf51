''' <summary>
''' Municipios
''' </summary>
Public Class Municipios

    Public Property CodigoDepartamento As String
    Public Property IdMunicipio As String
    Public Property CodigoMunicipio As String
    Public Property NombreMunicipio As String
    Public Property NombreDepartamento As String
    Public Property NombrePais As String

    ''' <summary>
    ''' Builds the text as "Municipio - Departamento (Pais)"; for example Cali, Valle and Colombia
    ''' give "Cali - Valle (Colombia)".
    ''' </summary>
    Public ReadOnly Property NombreMunicipioCompleto As String
        Get
            Return NombreMunicipio + " - " + NombreDepartamento + " (" + NombrePais + ")"
        End Get
    End Property

    ''' <summary>
    ''' Formats IdMunicipio through String.Format, so a Nothing id comes back as an empty string.
    ''' </summary>
    Public ReadOnly Property Id() As String
        Get
            Return String.Format("{0}", IdMunicipio)
        End Get
    End Property

End Class

''' <summary>
''' Paises
''' </summary>
Public Class Pais

    Public Property Codigo As String
    Public Property NombrePais As String
    Public Property CodIso As String


    ''' <summary>
    ''' Follows the same pattern as Municipios.Id, so a Nothing Codigo yields an empty string.
    ''' </summary>
    Public ReadOnly Property Id() As String
        Get
            Return String.Format("{0}", Codigo)
        End Get
    End Property

End Class
