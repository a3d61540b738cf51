''' <summary>
''' Describes one tax type: its code, name, rates, ledger accounts and how it is applied. Three
''' read-only properties turn the numeric ClaseImp and FormaAplica fields into display text, and Id
''' exposes the code as an identifier. None of them cache anything, so they always reflect the
''' current field values.
''' </summary>
Public Class IvaTipo
    Public Property CodIva() As Short
    Public Property NomIva As String
    Public Property PorceIva As Decimal
    Public Property CtaCompras As String
    Public Property CtaVentas As String
    Public Property CtaDevCompras As String
    Public Property CtaDevVentas As String
    Public Property EstadoIva As String
    Public Property Aplica As String
    Public Property ClaseImp As Integer  '0=IVA,1=Consumo, 2=OtroImp 
    Public Property PorceVentas As Decimal
    Public Property FormaAplica As Byte    'forma de aplicar el imp, 0 = Porcentaje, 1 = Valor
    Public Property CantProductos As Integer
    Public Property ClaseDIAN As String
    Public Property TipoLinea As String
#Region "Propiedades NO USADAS"
    Public Property Seleccionado As Boolean
    Public Property AplicaDocumentos As String
#End Region

    ''' <summary>
    ''' CodIva is formatted to text and then converted back to Integer, so a code of 5 yields an Id
    ''' of 5.
    ''' </summary>
    Public ReadOnly Property Id As Integer
        Get
            Return String.Format("{0}", CodIva)
        End Get
    End Property
    Public ReadOnly Property TextoClaseImp() As String
        Get
            ' Only 0 and 1 have their own labels; any other value, including a negative one, shows
            ' as "OTRO IMPUESTO".
            If ClaseImp = 0 Then
                Return "IVA"
            ElseIf ClaseImp = 1 Then
                Return "CONSUMO"
            Else
                Return "OTRO IMPUESTO"
            End If
        End Get
    End Property
    Public ReadOnly Property TextoFomaAplica() As String
        Get
            ' Any FormaAplica other than Porcentaje is labelled "Valor" here, whereas Tipo below
            ' gives "Fn" for values matching neither Porcentaje nor Valor.
            If FormaAplica = FormaValor.Porcentaje Then
                Return "Porcentaje"
            Else
                Return "Valor"
            End If
        End Get
    End Property

    Public ReadOnly Property Tipo() As String
        Get
            If FormaAplica = FormaValor.Porcentaje Then Return "%"
            If FormaAplica = FormaValor.Valor Then Return "$"
            ' Reached when FormaAplica matches neither enum member.
            Return "Fn"
        End Get
    End Property
End Class
