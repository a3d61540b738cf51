' Holds one row of an overtime import: its row number, raw text values, validation error and
' warning text, and a NominaHoraExtra.
Imports RalteDex

Public Class FilaHoraExtraImportar
    Public Property Fila As Integer
    Public Property Identificacion As String
    Public Property Empleado As String
    Public Property Fecha As String
    Public Property TipoHora As String
    Public Property HoraInicio As String
    Public Property Cantidad As String
    Public Property ErrorValidacion As String
    Public Property Aviso As String
    Public Property HoraExtra As NominaHoraExtra
End Class
