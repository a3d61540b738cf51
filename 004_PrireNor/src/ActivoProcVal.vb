''' <summary>
''' Holds one asset's data within a process: decimal amounts, a calculated useful life and a
''' calculated amount, plus display names. Its only logic is NombreFormaPV, which turns the numeric
''' FormaPV into a Spanish label.
''' </summary>
Public Class ActivoProcVal
    Public Property Proceso As Integer
    Public Property CodAct As String
    ''' <summary>
    ''' A Byte, so values run from 0 to 255, and a new instance starts at 0 until it is assigned.
    ''' </summary>
    Public Property FormaPV As Byte
    Public Property Sucursal As Int16
    Public Property VrHistorico As Decimal
    Public Property VrDevAcum As Decimal
    Public Property VrResidual As Decimal
    Public Property VrAvaluo As Decimal
    Public Property VidaUtilCal As Integer
    Public Property VrDevCal As Decimal
    Public Property Nombre As String
    Public Property NomSucursal As String

    ''' <summary>
    ''' Only 1 and 2 are matched. Any other FormaPV, including 0 on a record never assigned, yields
    ''' "Agotamiento".
    ''' </summary>
    Public ReadOnly Property NombreFormaPV As String
        Get
            If FormaPV = 1 Then
                Return "Depreciación"
            ElseIf FormaPV = 2 Then
                Return "Amortización"
            Else
                Return "Agotamiento"
            End If
        End Get
    End Property
End Class
