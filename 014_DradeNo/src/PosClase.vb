' Plain data holders for a point-of-sale cash module: cashiers, cash-register processes, inventory
' documents tied to a register, process closing data, electronic-invoice settings and single
' register transactions. No class has methods or validation, so other code fills these objects and
' reads them back. ConsultaProcesoCaja groups TranCaja and CajaTranMedios records under one
' process.
Imports VelraRo

''' <summary>
''' Carries seven Ini and seven Fin Date properties that share prefixes. Date is a value type, so
''' any that are never set hold the default Date value, not Nothing.
''' </summary>
Public Class Cajero
    Public Property CodCajero As Short
    Public Property Oficina As Short
    Public Property UsuarioSys As String
    Public Property Descripcion As String
    Public Property PuedeHacerDev As Boolean
    Public Property Activo As Boolean
    Public Property Luini As Date
    Public Property Maini As Date
    Public Property MiIni As Date
    Public Property JuIni As Date

    Public Property ViIni As Date
    Public Property SaIni As Date
    Public Property Doini As Date


    Public Property LuFin As Date
    Public Property MaFin As Date
    Public Property MiFin As Date
    Public Property JuFin As Date
    Public Property ViFin As Date
    Public Property SaFin As Date
    Public Property DoFin As Date
    Public Property Vendedor As Short

End Class
Public Class ConsultaProcesoCaja
    Public Property CodProceso As Integer
    Public Property tipo As Integer
    Public Property TipoProceso As String
    Public Property OficinaProc As Integer
    Public Property NumCaja As Integer
    Public Property Cajero As Integer
    Public Property baseinicial As Decimal
    Public Property fecha As Date
    Public Property valor As Decimal
    Public Property vrefectivo As Decimal
    Public Property vrnoefectivo As Decimal
    Public Property Cambio As Decimal
    Public Property TotalEfectivo As Decimal
    Public Property Cerrado As Boolean
    Public Property NombreCaja As String
    Public Property NombreCajero As String

    ''' <summary>
    ''' Both lists are created with each instance, so a new ConsultaProcesoCaja starts with empty,
    ''' non-null collections that callers can add to directly. They become Nothing only if a caller
    ''' assigns it.
    ''' </summary>
    Public Property listaTransacciones As New List(Of TranCaja)
    Public Property listaMedios As New List(Of CajaTranMedios)


End Class
Public Class DocumentoInventarioCaja
    Public Property Secuencial As Integer
    Public Property Factura As String
    Public Property FechaDoc As Date
    Public Property FechaSys As Date
    Public Property Valor As Decimal
    Public Property VrEfectivo As Decimal
    Public Property VrNoEfectivo As Decimal
    Public Property VrCambio As Decimal
    Public Property Cajero As Integer
    Public Property Tercero As Long

End Class
Public Class DatosCierreProceso
    Public Property CodProceso As Long
    Public Property UsuarioCierra As String
    Public Property FechaCierre As Date
    ''' <summary>
    ''' Decimal keeps money amounts exact, with no binary rounding.
    ''' </summary>
    Public Property SaldoCierre As Decimal
End Class

Public Class PosFacturaElectronica
    Public Property Oficina As Integer
    Public Property MontoDesde As Decimal
    Public Property DocFacElect As String
    Public Property Mensaje As String
    Public Property Vigente As Boolean
End Class

Public Class TranCaja
    Public Property SecTran As Integer
    Public Property ProCaja As Integer
    Public Property TipoTran As String
    Public Property FechaTran As Date
    Public Property Detalle As String
    Public Property Valor As Decimal
    Public Property FechaSys As Date
    Public Property VrEfectivo As Decimal
    Public Property VrNoEfectivo As Decimal
    Public Property VrCambio As Decimal
    Public Property Verificado As Boolean
    Public Property USR As String
    ''' <summary>
    ''' When nothing sets this property it holds the default Date value, so this property alone
    ''' cannot tell an unset value from that date.
    ''' </summary>
    Public Property FechaVerificado As Date
End Class
