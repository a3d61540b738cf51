''' <summary>
''' Holds row data for reporting as plain property bags, with no methods beyond read-only derived
''' text. In SaldosDetalles, the caller fills the raw fields, and the computed properties then build
''' display strings and an overdue flag from them. MovimientoInconsistente and
''' InformeResumenRetenciones are independent records that carry no logic and share no state with
''' SaldosDetalles. Because nothing validates the values, any consistency between fields depends on
''' whoever fills them.
''' </summary>
Public Class SaldosDetalles
    Public Property Detalla As String
    Public Property Sucursal As String
    Public Property NomSucursal As String
    Public Property Tercero As Long
    Public Property Estab As String
    Public Property NombreTer As String
    Public Property NombreEstab As String
    Public Property Mun As String
    Public Property NomMun As String
    Public Property NomDpto As String
    Public Property NomPais As String
    Public Property dir As String
    Public Property bar As String
    Public Property cel As String
    Public Property T1 As String
    Public Property T2 As String
    Public Property Correo As String
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property NumDoc As String
    Public Property Cuota As Integer
    Public Property FechaDoc As Date
    Public Property FechaVence As Date
    Public Property DiasMora As Integer
    Public Property Observaciones As String
    Public Property Saldo As Decimal
    Public Property SaldoIni As Decimal
    Public Property mes02 As Decimal
    Public Property mes03 As Decimal
    Public Property mes04 As Decimal
    Public Property mes05 As Decimal
    Public Property mes01 As Decimal
    Public Property mes06 As Decimal
    Public Property mes07 As Decimal
    Public Property mes08 As Decimal
    Public Property mes09 As Decimal
    Public Property mes10 As Decimal
    Public Property mes11 As Decimal
    Public Property mes12 As Decimal
    Public Property FechaCorte As Date
    Public Property FechaUltimoMov As Date
    Public Property Vendedor As Integer
    Public Property NombreVendedor As String
    Public Property Municipio As String
    Public Property MunicipioNombre As String
    Public Property ZonaNombre As String
    Public Property Ciudad As String
    Public Property TieneGestionCartera As Boolean
    Public Property UltimaGestion As String
    Public Property UltimoCompromiso As String


    ''' <summary>
    ''' The address text appears only when dir is non-empty: bar and NomMun are optional extras, and
    ''' NomDpto is added only alongside NomMun. Phones are appended even without an address. For
    ''' example, dir="Cra 1", NomMun="X", NomDpto="Y", cel="300" and everything else empty gives
    ''' "Dirección: Cra 1 X Y Cel: 300". VB string comparison treats Nothing as "", so unset fields
    ''' count as empty.
    ''' </summary>
    Public ReadOnly Property TxtDirecionCompleta As String
        Get
            Dim Txt As String = ""
            If dir <> "" Then
                Txt = Txt & "Dirección: " & dir
                If bar <> "" Then Txt = Txt & " Barr: " & bar
                If NomMun <> "" Then Txt = Txt & " " & NomMun & " " & NomDpto
            End If
            Txt = Txt.Trim
            If T1 <> "" Then Txt = Txt & " Tel: " & T1 & " " & T2
            If cel <> "" Then Txt = Txt & " Cel: " & cel
            Return Txt.Trim
        End Get
    End Property
    ''' <summary>
    ''' T2 is shown only when T1 is non-empty. The leading space from the first append is removed by
    ''' the final Trim, so with only cel="300" the result is "Cel: 300".
    ''' </summary>
    Public ReadOnly Property TxtTelefonos As String
        Get
            Dim Txt As String = ""
            If T1 <> "" Then Txt = Txt & " Tel: " & T1 & " " & T2
            If cel <> "" Then Txt = Txt & " Cel: " & cel
            Return Txt.Trim
        End Get
    End Property
    ''' <summary>
    ''' Returns an empty string when Correo is empty or Nothing.
    ''' </summary>
    Public ReadOnly Property TxtCorreoCompleto() As String
        Get
            Dim Txt As String = ""
            If Correo <> "" Then Txt = Txt & "Correo: " & Correo
            Txt = Txt.Trim
            Return Txt.Trim
        End Get
    End Property
    ''' <summary>
    ''' Only a strictly positive DiasMora counts as overdue, so zero or negative days yield False.
    ''' IIf returns Object, which is converted to Boolean on return.
    ''' </summary>
    Public ReadOnly Property Vencido() As Boolean
        Get
            Return IIf(DiasMora > 0, True, False)
        End Get
    End Property
    ''' <summary>
    ''' Derived entirely from Vencido, so it changes whenever DiasMora is set.
    ''' </summary>
    Public ReadOnly Property TextoVencido() As String
        Get
            Return IIf(Vencido = True, "VENCIDA", "POR VENCER")
        End Get
    End Property

    ''' <summary>
    ''' Rango0 through Rango7 are assigned by callers. No property in this class fills, sums or
    ''' checks them against Saldo.
    ''' </summary>
    Public Property Rango0 As Decimal

    Public Property Rango1 As Decimal

    Public Property Rango2 As Decimal

    Public Property Rango3 As Decimal
    Public Property Rango4 As Decimal
    Public Property Rango5 As Decimal
    Public Property Rango6 As Decimal

    Public Property Rango7 As Decimal


End Class
''' <summary>
''' A plain record with no validation or derived values. Base is written in brackets as an escaped
''' identifier.
''' </summary>
Public Class MovimientoInconsistente

    Public Property DocContab As String
    Public Property FechaDoc As Date
    Public Property IdCuenta As String
    Public Property Tercero As Long
    Public Property CC As Integer
    Public Property Detalle As String
    Public Property NaturalezaDC As String
    Public Property Valor As Decimal
    Public Property [Base] As Decimal
    Public Property NomCuenta As String
    Public Property CantidadMovs As Integer
End Class
''' <summary>
''' A plain summary record that holds paired D and C amounts for both Valor and Base. No property
''' here totals or cross-checks them.
''' </summary>
Public Class InformeResumenRetenciones
    Public Property Oficina As Int32
    Public Property Tipo As Int32
    Public Property NomTipo As String
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property Porc As Decimal

    Public Property Cuantos As Int32

    Public Property ValorD As Decimal

    Public Property ValorC As Decimal
    Public Property BaseD As Decimal
    Public Property BaseC As Decimal
    Public Property TipoPersona As String
End Class
