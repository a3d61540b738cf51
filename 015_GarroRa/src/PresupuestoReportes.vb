''' <summary>
''' Plain data shapes for budget reports: a version-history entry that owns its list of change
''' descriptions and a set of movement lines, an initial-budget row per account and area, and an
''' execution movement with separate debit and credit amounts. The lists start empty, so entries can
''' be filled without creating them first.
''' </summary>
Public Class HistorialVersionReporte
    Public Property Orden As Integer
    Public Property NombreVersion As String
    Public Property FechaModifica As Date
    Public Property UsuarioModifica As String
    Public Property Terminal As String
    Public Property ResumenDocumento As String
    Public Property Cambios As New List(Of HistorialCambioReporte)
    Public Property Movimientos As New List(Of MovimientoPresupuesto)
End Class

Public Class HistorialCambioReporte
    Public Property Ambito As String
    Public Property Descripcion As String
End Class

Public Class PresupuestoInicialReporte
    Public Property Orden As Integer
    Public Property TipoPresupuesto As String
    Public Property CtaPto As String
    Public Property NombreCuenta As String
    ''' <summary>
    ''' The area code is a String here, while EjecucionPresupuestalMovimiento.Area is an Integer, so
    ''' matching rows across the two shapes needs a conversion.
    ''' </summary>
    Public Property CodigoArea As String
    Public Property NombreArea As String
    Public Property Valor As Decimal
End Class

Public Class EjecucionPresupuestalMovimiento
    Public Property IDSysTipo As Short
    Public Property CtaPto As String
    Public Property Area As Integer
    Public Property NombreCuenta As String
    Public Property NombreArea As String
    ''' <summary>
    ''' Unlike MovimientoPresupuesto, this type derives no combined Valor, so consumers must read
    ''' ValorD and ValorC themselves.
    ''' </summary>
    Public Property ValorD As Decimal
    Public Property ValorC As Decimal
End Class
