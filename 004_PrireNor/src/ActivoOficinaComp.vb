''' <summary>
''' Plain data holder of per-Sucursal totals and two parallel type/sequence pairs, one plain and one
''' Niif.
''' </summary>
Public Class ActivoOficinaComp

    Public Property Sucursal As Integer
    Public Property TotalActivos As Integer
    Public Property TipoDP As String
    Public Property SecCompDP As Integer
    Public Property TipoDPNiif As String
    Public Property SecCompDPNiif As Integer
    Public Property NomSucursal As String

End Class
