''' <summary>
''' Movimiento contable importado.
''' Hereda de MovimientoImportar e incluye campos de contexto de nómina
''' (Empleado) que no aplican en contabilidad general.
''' </summary>
Public Class MovimientoImportacionNomina
    Inherits ElreNor.MovimientoImportar

    ''' <summary>
    ''' Employee identifier as a Long, the same type Empleado has in the other payroll models.
    ''' </summary>
    Public Property Empleado As Long

    ''' <summary>
    ''' Nombre completo del empleado.
    ''' </summary>
    Public Property EmpleadoNombre As String

End Class
