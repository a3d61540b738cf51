' Carries one year's settings: the year number and two area-related switches.
Imports System

Public Class ParametrosVigenciaPresupuesto
    Public Property Vigencia As Integer
    Public Property ManejaPtoAreasFuncionales As Boolean
    Public Property ControlaSaldoAreasFuncionales As Boolean
End Class
