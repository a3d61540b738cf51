''' <summary>
''' Pairs an office's id, name and account count with a voucher type and id.
''' </summary>
Public Class CierreOficina
    Public Property Oficina As Int32
    Public Property OficinaNombre As String
    Public Property CantidadCuentas As Int32

    Public Property TipoComp As String
    Public Property IdComp As Int32

End Class
