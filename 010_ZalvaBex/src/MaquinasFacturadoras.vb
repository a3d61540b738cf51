''' <summary>
''' Flat data record of one Integer and ten String auto-properties with no behavior; callers set and
''' read each field directly, and any field never assigned keeps zero or Nothing.
''' </summary>
Public Class MaquinasFacturadoras
    Public Property NumOficina As Integer
    Public Property NomOficina As String
    Public Property Direccion As String
    Public Property Telefono1 As String
    Public Property Telefono2 As String
    Public Property Ciudad As String
    Public Property NombreComercial As String
    Public Property Nombre As String
    Public Property NumSerie As String
    Public Property Modelo As String
    Public Property Fabricante As String

End Class
