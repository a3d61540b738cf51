''' <summary>
''' Carries one account row for import: nine code and flag fields kept as raw strings, four fields
''' for validation and selection state, and read-only properties that turn the raw codes into
''' display text. Nothing in the class checks the codes. Each text property is recomputed from its
''' raw field on every read, so changing a raw field changes its text at once.
''' </summary>
Public Class CuentasImportar
    Public Property Codigo As String
    Public Property NombreCuenta As String
    Public Property NaturalezaCuenta As String
    Public Property Corriente As String
    Public Property Disponible As String
    Public Property EsdeBancos As String
    Public Property TerCuenta As String
    Public Property Detalla As String
    Public Property ManejaCentroCostos As String

    ''' <summary>
    ''' The class never sets or reads these four fields; they hold whatever result and selection the
    ''' caller assigns.
    ''' </summary>
    Public Property TieneError As Boolean
    Public Property YaExiste As Boolean
    Public Property ErrorValidacion As String
    Public Property Marcada As Boolean
    ''' <summary>
    ''' Empty or Nothing gives an empty string, exactly "D" gives "Debito", and any other non-empty
    ''' value, such as "C" or "X", falls to "Credito".
    ''' </summary>
    Public ReadOnly Property NaturalezaTexto As String
        Get
            If Not String.IsNullOrEmpty(NaturalezaCuenta) Then
                If NaturalezaCuenta = "D" Then
                    Return "Debito"
                Else
                    Return "Credito"
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same rule as the flag properties below: "S" gives "SI", any other non-empty value (for
    ''' example "N") gives "NO", and empty or Nothing gives an empty string.
    ''' </summary>
    Public ReadOnly Property CorrienteTexto As String
        Get
            If Not String.IsNullOrEmpty(Corriente) Then
                If Corriente = "S" Then : Return "SI" : Else : Return "NO" : End If
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property DisponibleTexto As String
        Get
            If Not String.IsNullOrEmpty(Disponible) Then
                If Disponible = "S" Then : Return "SI" : Else : Return "NO" : End If
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property EsdeBancosTexto As String
        Get
            If Not String.IsNullOrEmpty(EsdeBancos) Then
                If EsdeBancos = "S" Then : Return "SI" : Else : Return "NO" : End If
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property TerCuentaTexto As String
        Get
            If Not String.IsNullOrEmpty(TerCuenta) Then
                If TerCuenta = "S" Then : Return "SI" : Else : Return "NO" : End If
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ManejaCCTexto As String
        Get
            If Not String.IsNullOrEmpty(ManejaCentroCostos) Then
                If ManejaCentroCostos = "S" Then : Return "SI" : Else : Return "NO" : End If
            Else
                Return ""
            End If
        End Get
    End Property
End Class
