Imports System.Collections.Generic
Imports System.TimeSpan

''' <summary>
''' Contiene los datos de una promocion
''' </summary>
Public Class PrecioPromocion
    Public Property Secuencial As Integer
    Public Property NombrePromo As String
    Public Property IncluyeIva As Boolean
    Public Property FechaIni As Date
    Public Property FechaFin As Date
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property TerminalCrea As String
    Public Property Vigente As Boolean
    Public Property Oficina As String
    Public Property Porcentaje As Decimal
    Public Property Presenta As Integer
    Public Property TerceroIncluye As String
    Public Property Productos As List(Of PrecioPromoConfig)

    ' --- Recurrencia ---
    Public Property TipoRecurrencia As String = "C"
    Public Property DiasSemana As String = "1111111"  ' L-M-X-J-V-S-D, 1=activo
    Public Property HoraIniMin As Integer
    Public Property HoraFinMin As Integer = 1439  ' 23*60+59

    ' --- Campos de sesión backend (no persisten) ---
    Public Property codPromoConfg As Integer
    Public Property PrecioSinPromo As Decimal

    ' --- Alias de compatibilidad ---
    Public ReadOnly Property Id As String
        Get
            Return Secuencial.ToString()
        End Get
    End Property


    ''' <summary>Normaliza el mapa de días de la semana a exactamente 7 caracteres.</summary>
    Private Function NormalizarDiasSemana(mapa As String) As String
        ' A blank map counts every day as active; a short map is padded with active days and a
        ' long one is cut to 7, e.g. "101" gives "1011111".
        Dim s = If(String.IsNullOrWhiteSpace(mapa), "1111111", mapa) & "1111111"
        Return s.Substring(0, 7)
    End Function

    ''' <summary>Descripción legible de la recurrencia (ej.: "L M X J V S D    15:00 a 20:00").</summary>
    Public ReadOnly Property DescripcionRecurrencia As String
        Get
            If TipoRecurrencia <> "S" Then Return "Todo el rango"
            Dim abr() As String = {"L", "M", "X", "J", "V", "S", "D"}
            Dim mapa = NormalizarDiasSemana(DiasSemana)
            Dim nombres As New List(Of String)
            For i = 0 To 6
                If mapa(i) = "1"c Then nombres.Add(abr(i))
            Next
            ' The TimeSpan hh format drops whole days, so 1440 shows as 00:00.
            Dim ini = FromMinutes(HoraIniMin).ToString("hh\:mm")
            Dim fin = FromMinutes(HoraFinMin).ToString("hh\:mm")
            Return String.Join(" ", nombres) & "   " & ini & " a " & fin
        End Get
    End Property

    ''' <summary>Retorna True si la promoción aplica a la fecha y hora dada.</summary>
    Public Function AplicaEnFecha(fechaVenta As Date) As Boolean
        ' Only type "S" restricts by day and time; the default "C" and any other value always
        ' apply.
        If TipoRecurrencia <> "S" Then Return True
        Dim mapa = NormalizarDiasSemana(DiasSemana)
        ' DayOfWeek: Domingo=0, Lunes=1,...,Sábado=6. Mapa: L=0..D=6
        Dim idxDia As Integer = If(CInt(fechaVenta.DayOfWeek) = 0, 7, CInt(fechaVenta.DayOfWeek)) - 1
        If mapa(idxDia) <> "1"c Then Return False
        ' Seconds are ignored, so 20:00:59 still counts as minute 1200.
        Dim minActual As Integer = fechaVenta.Hour * 60 + fechaVenta.Minute
        If HoraIniMin <= HoraFinMin Then
            Return minActual >= HoraIniMin AndAlso minActual <= HoraFinMin
        Else
            ' A start after the end means the window crosses midnight: 1320 to 120 accepts 23:30
            ' and 01:00. Both bounds are inclusive.
            Return minActual >= HoraIniMin OrElse minActual <= HoraFinMin
        End If
    End Function

End Class
