''' <summary>
''' Plain data classes carry withholding concepts, withholding types, monthly account balances and
''' auxiliary ledger balances, mostly as read/write properties. Read-only properties on the
''' withholding classes turn stored codes into Spanish display labels, and each label property falls
''' back differently when it meets a blank or unknown code. The only arithmetic is in
''' MultiploRedondeo and in SaldosAuxiliares.SaldoFinal. SaldosAuxiliares can copy itself through
''' Clonar, and the copy's movement list is shared with the original.
''' </summary>
Public Class RetencionConceptos
    Property SecConcepto As Short
    Property TipoR As Integer
    Property Codigo As Short
    Property NombreConcepto As String
    Property BaseMinima As Decimal
    Property Porcentaje As Decimal

    Property ValorRetenido As Decimal

    Property ValorBase As Decimal
    Property Cant As Integer
    Property EstadoConcepto As String
    Property Redondea As Boolean
    Property UnidadRedondeo As Byte
    Property CodExogena As Integer
    Property CuentaContable As String
    Property Tercero As Long

    Property CodConcepto As Short

    Property ImpuestoRetiene As Short

    Property Aplica As Short

    Property Predeterminado As Boolean

    Property UsaTablaImpuesto As Boolean

    Property CodigoTablaImpuesto As String

    Property ObligadoDeclarar As String

    Property TipoPersona As String

    Property IndSwRta As Short

    Property TipoDoc As Short

    Property Comprobante As Integer

    ''' <summary>
    ''' Returns the rounding multiple: 1 gives 10, 2 gives 100 and 3 gives 1000. It returns 0 when
    ''' Redondea is False, when UnidadRedondeo is 0, or when UnidadRedondeo is above 3. For example,
    ''' Redondea True with UnidadRedondeo 2 gives 100, while UnidadRedondeo 5 gives 0.
    ''' </summary>
    ReadOnly Property MultiploRedondeo As Decimal
        Get
            Dim m As Decimal = 0
            If Me.Redondea = True Then
                If Me.UnidadRedondeo = 0 Then
                    m = 0
                End If
                If Me.UnidadRedondeo = 1 Then
                    m = 10
                End If
                If Me.UnidadRedondeo = 2 Then
                    m = 100
                End If
                If Me.UnidadRedondeo = 3 Then
                    m = 1000
                End If

            End If
            Return m
        End Get
    End Property
    ''' <summary>
    ''' Label for the same 0 to 3 codes that MultiploRedondeo uses. Values above 3 give an empty
    ''' string, even though MultiploRedondeo treats them as no rounding.
    ''' </summary>
    ReadOnly Property UnidadRedondeoTexto As String
        Get
            Dim t As String = ""
            If UnidadRedondeo = 0 Then
                t = "Ninguna"
            ElseIf UnidadRedondeo = 1 Then
                t = "Decenas"
            ElseIf UnidadRedondeo = 2 Then
                t = "Centenas"
            ElseIf UnidadRedondeo = 3 Then
                t = "Miles"
            End If
            Return t
        End Get
    End Property
    ReadOnly Property RedondeoTexto As String
        Get
            Dim t As String = ""
            If Redondea = True Then
                t = "SI"
            Else
                t = "NO"
            End If
            Return t
        End Get
    End Property

    ''' <summary>
    ''' A blank EstadoConcepto gives an empty string, and so does any code other than V, B or I.
    ''' </summary>
    ReadOnly Property EstadoTexto As String
        Get
            Dim t As String = ""
            If Not String.IsNullOrWhiteSpace(EstadoConcepto) Then
                If EstadoConcepto = "V" Then
                    t = "Vigente"
                ElseIf EstadoConcepto = "B" Then
                    t = "Bloqueada"
                ElseIf EstadoConcepto = "I" Then
                    t = "Inactivo"
                End If
            End If
            Return t
        End Get
    End Property

    ''' <summary>
    ''' Starts from "Ambos", so a blank ObligadoDeclarar or any code other than S or N is shown as
    ''' applying to both.
    ''' </summary>
    ReadOnly Property DeclaranteTexto As String
        Get
            Dim t As String = "Ambos"
            If Not String.IsNullOrWhiteSpace(ObligadoDeclarar) Then
                If ObligadoDeclarar = "S" Then
                    t = "Si"
                ElseIf ObligadoDeclarar = "N" Then
                    t = "No"
                End If
            End If
            Return t
        End Get
    End Property

    ''' <summary>
    ''' Uses the same default as DeclaranteTexto: a blank TipoPersona or any code other than N or J
    ''' reads as "Ambos".
    ''' </summary>
    ReadOnly Property TipoPersonaTexto As String
        Get
            Dim t As String = "Ambos"
            If Not String.IsNullOrWhiteSpace(TipoPersona) Then
                If TipoPersona = "N" Then
                    t = "Natural"
                ElseIf TipoPersona = "J" Then
                    t = "Jurídica"
                End If
            End If
            Return t
        End Get
    End Property
End Class

Public Class RetencionTipos
    Property Codigo As Byte
    Property Nombre As String

    Property Estado As String

    Property TipoImpuesto As String

    Property Aplica As Integer

    Property CantConceptos As Decimal

    ''' <summary>
    ''' Only 0 and 1 have labels. Any other Aplica value returns Nothing, not an empty string, so
    ''' callers that concatenate or measure the result must allow for Nothing.
    ''' </summary>
    ReadOnly Property TextoAplica As String
        Get
            If Aplica = 0 Then
                Return "Retenciones que yo aplico"
            ElseIf Aplica = 1 Then
                Return "Retenciones que me aplican"
            Else
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' A blank code gives an empty string. Any non-blank code not listed, including "4", ends in
    ''' the final Else and is shown as "C R E E".
    ''' </summary>
    ReadOnly Property TipoImpuestoTexto As String
        Get
            If Not String.IsNullOrWhiteSpace(TipoImpuesto) Then
                If TipoImpuesto = "0" Then
                    Return "Renta"
                ElseIf TipoImpuesto = "1" Then
                    Return "Industria Y Comercio"
                ElseIf TipoImpuesto = "2" Then
                    Return "IVA"
                ElseIf TipoImpuesto = "3" Then
                    Return "Impuesto de Timbre"
                ElseIf TipoImpuesto = "5" Then
                    Return "Impuesto Otros"
                Else
                    Return "C R E E"
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' This differs from RetencionConceptos.EstadoTexto. Here any non-blank code other than V or B,
    ''' not only "I", is shown as "Inactivo", and only a blank code gives an empty string.
    ''' </summary>
    ReadOnly Property EstadoTexto As String
        Get
            If Not String.IsNullOrWhiteSpace(Estado) Then
                If Estado = "V" Then
                    Return "Vigente"
                ElseIf Estado = "B" Then
                    Return "Bloqueada"
                Else
                    Return "Inactivo"
                End If

            Else
                Return ""
            End If
        End Get
    End Property

End Class
''' <summary>
''' Each of thirteen periods has a D and C pair between SaldoInicial and SaldoFinal. No code here
''' derives SaldoFinal from the pairs, so whoever fills the object must set it.
''' </summary>
Public Class Saldo
    ''' <summary>
    ''' Código del punto de control asociado al saldo
    ''' </summary>
    ''' <returns></returns>
    Property CodCP As String
    Property Cuenta As String
    Property Sucursal As Byte
    Property SaldoInicial As Decimal
    Property Mes01D As Decimal
    Property Mes01C As Decimal
    Property Mes02D As Decimal
    Property Mes02C As Decimal


    Property Mes03D As Decimal
    Property Mes03C As Decimal


    Property Mes04D As Decimal
    Property Mes04C As Decimal


    Property Mes05D As Decimal
    Property Mes05C As Decimal

    Property Mes06D As Decimal
    Property Mes06C As Decimal


    Property Mes07D As Decimal
    Property Mes07C As Decimal


    Property Mes08D As Decimal
    Property Mes08C As Decimal


    Property Mes09D As Decimal
    Property Mes09C As Decimal


    Property Mes10D As Decimal
    Property Mes10C As Decimal


    Property Mes11D As Decimal
    Property Mes11C As Decimal

    Property Mes12D As Decimal
    Property Mes12C As Decimal


    Property Mes13D As Decimal
    Property Mes13C As Decimal


    Property SaldoFinal As Decimal
End Class
Public Class SaldosAuxiliares
    Property Oficina As Integer

    Property Cuenta As String

    Property CuentaNombre As String

    Property Tercero As Long

    Property TerceroNombre As String

    Property CantidadMovimientos As Decimal
    Property CentroCosto As String
    Property CentroCostoNombre As String
    Property SaldoAnterior As Decimal
    Property TotalDebitos As Decimal
    Property TotalCreditos As Decimal

    ''' <summary>
    ''' Computed on every read and cannot be assigned. For example, SaldoAnterior 1000, TotalDebitos
    ''' 300 and TotalCreditos 200 give 1100.
    ''' </summary>
    ReadOnly Property SaldoFinal As Decimal
        Get
            Return SaldoAnterior + TotalDebitos - TotalCreditos
        End Get
    End Property

    Property GrupoCC As Integer
    Property NombreGrupo As String
    ''' <summary>
    ''' Each instance starts with its own empty list, so adding to it is valid straight away unless
    ''' the property has been reassigned to Nothing.
    ''' </summary>
    Property Movimientos As New List(Of MovimientoAuxiliar)

    Public Property Nombre As String

    Public Property fechaDocumento As Date
    Public Property Doc As String

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy. Value fields are independent, but the clone shares the
    ''' same Movimientos list with the original. Adding or removing movements on either object
    ''' changes both, unless the clone is given a new list first.
    ''' </summary>
    Public Function Clonar() As SaldosAuxiliares
        Return DirectCast(Me.MemberwiseClone(), SaldosAuxiliares)
    End Function

End Class
