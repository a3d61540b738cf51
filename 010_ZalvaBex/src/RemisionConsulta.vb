''' <summary>
''' Extends a remission with client, office, voucher and seller objects, each created empty, and a
''' contract description.
''' </summary>
Public Class RemisionConsulta
    Inherits Remision
    Property TerceroObjeto As New BelneLio.Cliente
    Property ObjetoOficina As New VelraRo.Oficina
    Property ObjetoComprobante As New ElreNor.Comprobante
    Property VendedorObjeto As New Vendedor
    Property DescripcionContrato As String
End Class
