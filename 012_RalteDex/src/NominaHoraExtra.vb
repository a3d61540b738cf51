''' <summary>
''' One overtime or surcharge entry for an employee in a settlement. Cantidad, Porcentaje and
''' ValorPago are stored as given and are not computed from the hours here.
''' </summary>
Public Class NominaHoraExtra
    Public Property Id() As Integer
    Public Property Liquidacion() As Integer
    Public Property Empleado() As Int64
    Public Property Tipo() As String
    'Tipo -> Descripcion
    '---------------------------------------
    'HED -> Horas Extras Diarias
    'HEN -> Horas Extras Nocturnas
    'HRN -> Horas Recargo Nocturno
    'HEDDF -> Horas Extras Diarias Dominicales y Festivas
    'HRDDF -> Horas Recargo Diarias Dominicales y Festivas
    'HENDF -> Horas Extras Nocturnas Dominicales y Festivas
    'HRNDF -> Horas Recargo Nocturno Dominicales y Festivas
    Public Property HoraInicio() As Date
    Public Property HoraFin() As Date
    Public Property Cantidad() As Decimal
    Public Property Porcentaje() As Decimal
    Public Property ValorPago() As Decimal

    ReadOnly Property TipoHoraNombre() As String
        Get
            ' The match is exact on the listed codes, so any other spelling of a code gets no
            ' name.
            Select Case Tipo
                Case "HED"
                    Return "Horas Extras Diarias"
                Case "HEN"
                    Return "Horas Extras Nocturnas"
                Case "HRN"
                    Return "Horas Recargo Nocturno"
                Case "HEDDF"
                    Return "Horas Extras Diarias Dominicales y Festivas"
                Case "HRDDF"
                    Return "Horas Recargo Diarias Dominicales y Festivas"
                Case "HENDF"
                    Return "Horas Extras Nocturnas Dominicales y Festivas"
                Case "HRNDF"
                    Return "Horas Recargo Nocturno Dominicales y Festivas"
                ' An unknown or missing code yields an empty name, not "No Definido" as the other
                ' records do.
                Case Else
                    Return ""
            End Select
        End Get
    End Property


End Class
