''' <summary>
''' Read model for a bank or cash account shown to users. NombreCiudad resolves the Ciudad code
''' against the municipality list from BelneLio.ApiGeneral. TipocuentaTexto and NombreBancoCaja turn
''' raw codes and blank bank names into readable text, treating a missing bank as cash.
''' </summary>
Public Class CuentaBancariaVista

    Public Property NumBanco As Integer
    Public Property NombreBanco As String
    Public Property NumCuenta As String
    Public Property TipoCuenta As String
    Public Property CodCuenta As String
    Public Property NomCuenta As String
    Public Property Ciudad As String

    Public ReadOnly Property NombreCiudad As String
        Get
            Dim lista = BelneLio.ApiGeneral.ListaMunicipios
            If lista.Count > 0 Then
                ' Takes the first municipality whose IdMunicipio equals Ciudad, so with duplicate
                ' ids the earliest entry wins.
                Dim MunicipioEncontrado = lista.FirstOrDefault(Function(c) c.IdMunicipio = Ciudad)
                If IsNothing(MunicipioEncontrado) = False Then
                    Return MunicipioEncontrado.NombreMunicipio
                End If
            End If
            ' Nothing when the list is empty or no municipality matches Ciudad.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property TipocuentaTexto As String
        Get
            ' TipoCuenta must be set; the upper-casing makes "e" map to Efectivo/Caja just like
            ' "E".
            Select Case TipoCuenta.ToUpper
                Case "C"
                    Return "Corriente"
                Case "A"
                    Return "Ahorros"
                Case "E"
                    Return "Efectivo/Caja"
                ' Any code other than C, A or E, such as "X", lands here.
                Case Else
                    Return "Desconocido"
            End Select
        End Get
    End Property

    Public ReadOnly Property NombreBancoCaja As String
        Get
            ' Both Nothing and "" count as no bank, so the account shows as cash.
            If String.IsNullOrEmpty(NombreBanco) Then
                Return "Efectivo/Caja"
            Else
                Return NombreBanco
            End If
        End Get
    End Property

    Public Property Vigente As Boolean
    Public Property FechaApertura As Date
    Public Property SobregiroAutorizado As Decimal
    Public Property Observaciones As String
    Public Property Cancelada As Boolean
    Public Property FechaCancelacion As Date?
    Public Property ChequeraActual As Short
    Public Property Chequeras As List(Of Chequera)

End Class
