' Declares plain data-holder classes made only of auto-implemented properties, with no methods or
' validation. MovimientoContabilidadANT describes a single movement line with account,
' third-party, cost-centre, debit/credit flag and amount fields. MovimientosTesoreria is the
' detail row type, and MovimientoMaster, PagoMaster and ObligacionMaster each wrap one header with
' a list of those rows. No class here fills another, so callers build and link them.
#Region "DocumentosANT"

''' <summary>
''' Unset properties keep the language defaults: 0 for numbers, Nothing for strings, False for
''' Mov_Anulado and DateTime.MinValue for dates.
''' </summary>
Public Class MovimientoContabilidadANT
    Public Property Mov_CodMod As Integer
    Public Property Mov_SecIngreso As Integer
    Public Property Mov_Documento As Integer
    Public Property Mov_Item As Short
    Public Property Mov_Cuenta As String
    Public Property Mov_Tercero As Long
    Public Property Mov_TerEstab As Short
    Public Property Mov_CentroCosto As Short
    Public Property Mov_Detalle As String
    Public Property Mov_DC As String
    Public Property Mov_Valor As Decimal
    Public Property Mov_Base As Decimal
    Public Property Mov_Concepto As Short
    Public Property Mov_DocDetalle As String
    ''' <summary>
    ''' Mov_FecVcto is a non-nullable DateTime, so a missing due date reads as DateTime.MinValue,
    ''' not Nothing.
    ''' </summary>
    Public Property Mov_FecVcto As DateTime
    Public Property Mov_Activo As String
    Public Property Mov_Vehi As String
    Public Property Mov_TipoTran As String
    Public Property Mov_Tran As Byte
    Public Property Mov_DocVehi As String
    Public Property Mov_SecMovtoVehi As Long
    Public Property Mov_Anulado As Boolean
    Public Property Mov_TipoIva As Short
    Public Property Mov_Cuota As Short
    Public Property Mov_IvaCuota As Decimal
    Public Property Mov_ControlE As String
    Public Property NomCuenta As String
    ''' <summary>
    ''' Debitos and Creditos are stored apart from Mov_Valor and Mov_DC, and nothing in this class
    ''' derives one from the other, so callers must keep them consistent.
    ''' </summary>
    Public Property Debitos As Decimal
    Public Property Creditos As Decimal

End Class

Public Class MovimientosTesoreria
    Public Property Item As Integer
    Public Property FormaPagoId As String
    Public Property FormaPago As String
    Public Property CuentaBanco As String
    Public Property Banco As String
    Public Property Cuenta As String
    Public Property CuentaConcepto As String
    Public Property Codigo As String
    Public Property Concepto As String
    Public Property Tercero As String
    Public Property Documento As String
    Public Property Cuota As Integer
    Public Property Descripcion As String
    Public Property Total As Decimal
    Public Property FechaVence As DateTime
    Public Property IdConcepto As String
    Public Property IdFormaPago As String
    Public Property Id As String
    Public Property IdDocumento As String
    ''' <summary>
    ''' Valor is a String while Total is a Decimal, and no conversion between them happens here.
    ''' </summary>
    Public Property Valor As String
    Public Property FuentePto As String
    Public Property CtaPto As String
    Public Property TipoMovimiento As String
    Public Property ItemMovimientoOrigen As Integer
    ''' <summary>
    ''' TotalOriginal is a separate field from Total, and neither is computed from the other in this
    ''' class.
    ''' </summary>
    Public Property TotalOriginal As Decimal
    Public Property CentroCosto As Integer
    Public Property IdMovimientoOrigen As String
    Public Property IdObligacionExt As String
    Public Property NumCuenta As String
End Class

Public Class MovimientoMaster
    Public Property Id As String
    Public Property Item As Integer
    Public Property FormaPago As String
    Public Property CuentaBanco As String
    Public Property Documento As String
    Public Property Concepto As String
    Public Property Cuota As Integer
    Public Property Tercero As String
    Public Property Total As Decimal
    Public Property Descripcion As String
    ''' <summary>
    ''' Obligaciones is not initialized, so it stays Nothing until assigned, and adding rows first
    ''' needs a New List.
    ''' </summary>
    Public Property Obligaciones As List(Of MovimientosTesoreria)
End Class

Public Class PagoMaster
    Public Property Id As String
    Public Property Item As Integer
    Public Property Documento As String
    Public Property Cuota As Integer
    Public Property Tercero As String
    Public Property Concepto As String
    Public Property Descripcion As String
    Public Property Total As Decimal
    ''' <summary>
    ''' Detalles starts as Nothing, so a New List must be assigned before rows can be added.
    ''' </summary>
    Public Property Detalles As List(Of MovimientosTesoreria)
End Class

Public Class ObligacionMaster
    Public Property Item As Integer
    Public Property Concepto As String
    Public Property Tercero As String
    Public Property Descripcion As String
    Public Property Total As Decimal
    ''' <summary>
    ''' Detalles has the same rule: assign a list before calling Add or iterating.
    ''' </summary>
    Public Property Detalles As List(Of MovimientosTesoreria)
End Class

#End Region
