''' <summary>
''' Bank record whose NombreCiudad searches BelneLio.ApiGeneral.ListaMunicipios for an entry whose
''' IdMunicipio equals Ciudad, on every read. It returns that municipality's name, or Nothing when
''' the list is empty or has no match.
''' </summary>
Public Class Banco
    Public Property NitBanco As Long
    Public Property NumBanco As Integer
    Public Property NombreBanco As String
    Public Property Ciudad As String
    Public Property Vigente As Boolean

    Public ReadOnly Property NombreCiudad As String
        Get
            Dim municipios = BelneLio.ApiGeneral.ListaMunicipios
            If municipios.Count > 0 Then
                Dim municipio = municipios.FirstOrDefault(Function(c) c.IdMunicipio = Ciudad)
                If Not IsNothing(municipio) Then
                    Return municipio.NombreMunicipio
                End If
            End If
            Return Nothing
        End Get
    End Property
End Class
