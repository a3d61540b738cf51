''' <summary>
''' Has no members, so its instances carry no data.
''' </summary>
Public Class TipoDeFacturasElectronicas

End Class
