' Describes a charge or deduction concept with its account, its calculation settings and the
' linked PlanDeCuentas data. Its read-only properties turn stored codes into display text. Tipo
' letters become their names, and the boolean flags become SI or NO, so lists can show them
' without further mapping.
Imports ElreNor

Public Class CargoDeduccionesConcepto
    Public Property Codigo As Short
    Public Property Nombre As String
    Public Property Tipo As String
    Public Property Cuenta As String
    Public Property Estado As Boolean
    Public Property tercero As Boolean
    Public Property Compras As Boolean
    Public Property Ventas As Boolean
    ''' <summary>
    ''' S=Suma de tributos N=No suma a tributos
    ''' </summary>
    Public Property CalcAuto As Boolean

    ''' <summary>
    ''' 0=# de cuenta 1=% de cuenta 2=Cantidad mercancia
    ''' </summary>
    Public Property FormaCalcula As Byte
    Public Property ValBase As Byte
    Public Property Operador As Byte
    Public Property ValAplica As Decimal
    Public Property BaseMinima As Decimal
    Public Property NombreCuenta As String
    Public Property DatosCuenta As PlanDeCuentas

    ''' <summary>
    ''' Id derives from Codigo by formatting it as text and parsing it back. Any Short value fits in
    ''' an Integer, so the conversion cannot overflow.
    ''' </summary>
    Public ReadOnly Property Id As Integer
        Get

            Return CInt($"{Codigo}")
        End Get
    End Property

    Public ReadOnly Property EstadoTexto As String
        Get
            If Estado Then
                EstadoTexto = "INACTIVO"
            Else
                EstadoTexto = "ACTIVO"

            End If
        End Get
    End Property

    Public ReadOnly Property TipoTexto As String
        Get
            ' The match is exact on single letters. Lower-case letters, empty text and any other
            ' code all fall to INDEFINIDO.
            Select Case Tipo
                Case "C"
                    TipoTexto = "CARGO"
                Case "D"
                    TipoTexto = "DEDUCCION"
                Case "E"
                    TipoTexto = "ENTRADA"
                Case "S"
                    TipoTexto = "SALIDA"
                Case "P"
                    TipoTexto = "PRODUCCION"
                Case Else
                    TipoTexto = "INDEFINIDO"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Each of the three flag texts gives SI for True and NO for False.
    ''' </summary>
    Public ReadOnly Property TerceroTexto As String
        Get
            If tercero Then Return "SI"
            Return "NO"
        End Get
    End Property

    Public ReadOnly Property TextoVentas As String
        Get
            If Ventas Then Return "SI"
            Return "NO"
        End Get
    End Property

    Public ReadOnly Property TextoCompras As String
        Get
            If Compras Then Return "SI"
            Return "NO"
        End Get
    End Property
End Class
