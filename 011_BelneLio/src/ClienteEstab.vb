''' <summary>
''' Plain data holder for one client establishment, pairing the client number and establishment code
''' with its name, city, address, phone numbers and neighborhood.
''' </summary>
Public Class ClienteEstab
    Public Sub New()

    End Sub

    Public Property Cliente As Long

    Public Property CodigoEstablecimiento As Short

    Public Property Nombre As String

    Public Property Ciudad As String

    Public Property Direccion As String

    Public Property Telefonos As String

    Public Property Celular As String

    Public Property Barrio As String
End Class
