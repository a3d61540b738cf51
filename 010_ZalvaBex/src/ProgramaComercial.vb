''' <summary>
''' Holds one commercial program: its office, date range, start and increase values, validity and
''' last update date, plus a display label worked out from the type byte.
''' </summary>
Public Class ProgramaComercial
    Public Property Secuencial As Integer
    Public Property Oficina As Integer
    Public Property DescPrograma As String
    Public Property TipoPrograma As Byte
    Public Property FechaInicio As Date
    Public Property FechaFin As Date
    Public Property ValorInicio As Decimal
    Public Property ValorAumento As Decimal
    Public Property CantAumenta As Integer
    Public Property Vigente As Boolean
    Public Property FechaActualiza As Date?
    
    Public ReadOnly Property NombreTipo As String
        Get
            ' Only 0 gives the raffle label; any other byte value, such as 1 or 5, gives the
            ' points label.
            If TipoPrograma = 0 Then
                Return "Programa de RIFAS"
            Else
                Return "Programa de PUNTOS"
            End If
        End Get
    End Property
End Class
