''' <summary>
''' Describes a withholding for one third party and one concept, with its base, withheld value and
''' count. When a municipal tax object or an other-tax object is attached, the calculated percentage
''' and concept name come from that object instead of the class's own fields. The municipal object
''' wins if both are set.
''' </summary>
Public Class Retencion
    Public Property Identificacion As ULong
    Public Property NombreTercero As String
    Public Property Dv As Integer?
    ''' <summary>
    ''' Email and CuentaContable start as empty strings rather than Nothing.
    ''' </summary>
    Public Property Email As String = ""
    Public Property TipoR As Integer
    Public Property NomTR() As String
    Public Property CodConcepto() As String
    Public Property NomConcepto() As String
    Public Property Porcentaje() As Decimal
    Public Property TipoImpuesto() As String
    Public Property TipoPersona() As String
    Public Property ValRetenido As Decimal
    Public Property ValBase As Decimal
    Public Property Cantidad() As Integer
    Public Property CuentaContable As String = ""
    Public Property Enviar As Boolean = False
    Public Property ImpuestoMunicipioObjeto As ImpuestoMunicipio
    Public Property ImpuestoOtrosObjeto As ImpuestoOtros
    ''' <summary>
    ''' For example, with only ImpuestoOtrosObjeto set and its Porcentaje at 4, the result is 4
    ''' whatever Porcentaje holds.
    ''' </summary>
    Public ReadOnly Property PorcentajeCalculado As Decimal
        Get
            If ImpuestoMunicipioObjeto IsNot Nothing Then
                Return ImpuestoMunicipioObjeto.Tarifa
            ElseIf ImpuestoOtrosObjeto IsNot Nothing Then
                Return ImpuestoOtrosObjeto.Porcentaje
            Else
                Return Porcentaje
            End If
        End Get
    End Property
    Public ReadOnly Property NombreConceptoCalculado As String
        Get
            ' Appends the municipality name or the other tax's description after " - ". With
            ' neither object set, NomConcepto is returned as is.
            If ImpuestoMunicipioObjeto IsNot Nothing Then
                Return $"{NomConcepto} - {ImpuestoMunicipioObjeto.NombreMunicipio}"
            ElseIf ImpuestoOtrosObjeto IsNot Nothing Then
                Return $"{NomConcepto} - {ImpuestoOtrosObjeto.Descripcion}"
            Else
                Return NomConcepto
            End If
        End Get
    End Property
End Class
