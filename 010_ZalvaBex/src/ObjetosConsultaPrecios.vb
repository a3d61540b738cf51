''' <summary>
''' Groups inventory parameters, company, client, price configuration, presentation and product in
''' one object; each stays Nothing until it is set.
''' </summary>
Public Class ObjetosConsultaPrecios

    Public Property ParametrosInventario As ParametrosGeneralesInv
    Public Property Empresa As VelraRo.Empresa
    Public Property Tercero As BelneLio.Cliente
    Public Property PreciosConfiguracion As PreciosPresentacion
    Public Property Presentacion As Presentacion
    Public Property Producto As Producto

End Class
