Imports BelneLio
Imports ElreNor
Imports VelraRo


''' <summary>
''' Display model for one inventory document. It adds customer, branch, resolution and
''' electronic-invoice data to DocumentoInventario. The related objects start as new instances, but
''' TerceroEstabObjeto starts as Nothing, and Nothing means "no branch": every getter below then
''' falls back to the customer data.
''' </summary>
Public Class DocumentoInventarioConsulta
    Inherits DocumentoInventario

    ''' <summary>
    ''' Veces que se ha impreso el documento
    ''' </summary>
    Public Property NumeroImpresiones As Integer

    ''' <summary>
    ''' Nombre del cliente
    ''' </summary>
    ''' <returns></returns>
    Public Property NombreTercero As String

    ''' <summary>
    ''' Prefijo del tipo documento
    ''' </summary>
    ''' <returns></returns>
    Public Property PrefijoDoc As String

    ''' <summary>
    ''' Nombre del vendedor
    ''' </summary>
    ''' <returns></returns>
    Public Property NombreVendedor As String

    ''' <summary>
    ''' Días que ha estado en espera el documento
    ''' </summary>
    ''' <returns></returns>
    Public Property DiasEnEspera As Integer

    ''' <summary>
    ''' Dirección
    ''' </summary>
    ''' <returns></returns>
    Public Property Direccion As String

    ''' <summary>
    ''' Barrio
    ''' </summary>
    ''' <returns></returns>
    Public Property Barrio As String

    ''' <summary>
    ''' Teléfono 1
    ''' </summary>
    ''' <returns></returns>
    Public Property Tel1 As String

    ''' <summary>
    ''' Teléfono 2
    ''' </summary>
    ''' <returns></returns>
    Public Property Tel2 As String

    ''' <summary>
    ''' Email
    ''' </summary>
    ''' <returns></returns>
    Public Property Email As String

    ''' <summary>
    ''' Resolución (Nro de resolución de la DIan, donde dice el prefijo y el consecutivo etc)
    ''' </summary>
    ''' <returns></returns>
    Public Property Resolucion As String

    ''' <summary>
    ''' Fecha de resolución
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaRes As String

    ''' <summary>
    ''' Fecha de vencimiento de la resolución
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaVence As String

    ''' <summary>
    ''' Número de resolución desde
    ''' </summary>
    ''' <returns></returns>
    Public Property NumDesde As String

    ''' <summary>
    ''' Número de resolución hasta
    ''' </summary>
    ''' <returns></returns>
    Public Property NumHasta As String

    ''' <summary>
    ''' Nombre de la Base de Datos
    ''' </summary>
    ''' <returns></returns>
    Public Property BD As String

    ''' <summary>
    ''' Objeto Cliente
    ''' </summary>
    ''' <returns></returns>
    Public Property Cliente() As Cliente = New Cliente()

    ''' <summary>
    ''' Objeto ClienteEstab
    ''' </summary>
    ''' <returns></returns>
    Public Property TerceroEstabObjeto As ClienteEstab

    ''' <summary>
    ''' Objeto Oficina
    ''' </summary>
    ''' <returns></returns>
    Public Property ObjetoOficina() As Oficina = New Oficina()

    ''' <summary>
    ''' Objeto comprobante
    ''' </summary>
    ''' <returns></returns>
    Public Property ObjetoComprobante() As Comprobante = New Comprobante()

    ''' <summary>
    ''' Objeto resolucion DIan
    ''' </summary>
    ''' <returns></returns>
    Public Property ObjetoResolucionDIAN() As ComprobantesResDian = New ComprobantesResDian()

    ''' <summary>
    ''' Objeto lista de impuestos
    ''' </summary>
    ''' <returns></returns>
    Public Property ListaImpuestos As List(Of ImpuestosDocumento) = New List(Of ImpuestosDocumento)

    ''' <summary>
    ''' Objeto DocumentoInventarioDIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property ObjetoDocumentoDIAN() As DocumentoInventarioDIAN = New DocumentoInventarioDIAN()

    ''' <summary>
    ''' Objeto Moneda
    ''' </summary>
    ''' <returns></returns>
    Public Property ObjetoMoneda() As Divisa = New Divisa()

    ''' <summary>
    ''' Objeto FacturaElectronica
    ''' </summary>
    ''' <returns></returns>
    Public Property ConfiguracionElectronica() As FacturaElectronica = New FacturaElectronica()

    ''' <summary>
    ''' Nombre del Cliente y Estab
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NombreTerceroConEstab As String
        Get
            ' Cliente must not be Nothing here, since it is read without a check. Without a
            ' branch, " Estab: " and NombreComercial are appended only when NombreComercial is not
            ' blank.
            Dim nombreConEstab As String
            If IsNothing(TerceroEstabObjeto) Then
                nombreConEstab = Cliente.NombreTerceroConIdentificacion
                If Not String.IsNullOrWhiteSpace(Cliente.NombreComercial) Then
                    nombreConEstab = nombreConEstab + String.Format(" Estab: {0}", Cliente.NombreComercial)
                End If
                NombreTerceroConEstab = nombreConEstab
            Else
                ' + binds tighter than &, so the & on each side of CodigoEstablecimiento joins it
                ' as text whatever its type. Replace runs one pass, so three spaces become two.
                ' Example: "ACME  SAS" with branch 3 "Norte " gives "ACME SAS, Estab: 3 - Norte".
                ' Nombre must not be Nothing.
                NombreTerceroConEstab = Cliente.NombreTerceroConIdentificacion.Trim.Replace("  ", " ") +
                    ", Estab: " & TerceroEstabObjeto.CodigoEstablecimiento & " - " + TerceroEstabObjeto.Nombre.Trim
            End If
        End Get
    End Property

    ''' <summary>
    ''' NOmbre de la ciudad de la sucursal del cliente (Si no tiene toma la del cliente)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NombreCiudadTerceroEstab As String
        Get
            ' Once a branch exists, its Ciudad is returned even when empty. There is no fallback
            ' to the customer city in that case.
            If IsNothing(TerceroEstabObjeto) Then
                NombreCiudadTerceroEstab = Cliente.NombreCiudad
            Else
                NombreCiudadTerceroEstab = TerceroEstabObjeto.Ciudad
            End If
        End Get
    End Property


    ''' <summary>
    ''' Nombre del Cliente y la sucursal
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NombreTerceroConEstabSinIdentificacion As String
        Get
            ' Without a branch, the customer name is returned untrimmed. With a branch, it is
            ' trimmed and one pass of double spaces is collapsed, as in NombreTerceroConEstab.
            If IsNothing(TerceroEstabObjeto) Then
                NombreTerceroConEstabSinIdentificacion = Cliente.NombreTercero
            Else
                NombreTerceroConEstabSinIdentificacion = Cliente.NombreTercero.Trim.Replace("  ", " ") +
                    ", Estab: " & TerceroEstabObjeto.CodigoEstablecimiento & " - " + TerceroEstabObjeto.Nombre.Trim
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nombre del estab calculado.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NombreEstabCalculado As String
        Get
            ' Without a branch and without a commercial name, this returns "", never Nothing.
            Dim nombreEstab As String
            If IsNothing(TerceroEstabObjeto) Then
                nombreEstab = ""
                If Not String.IsNullOrWhiteSpace(Cliente.NombreComercial) Then
                    nombreEstab = nombreEstab + String.Format("{0}", Cliente.NombreComercial)
                End If
                NombreEstabCalculado = nombreEstab
            Else
                NombreEstabCalculado = TerceroEstabObjeto.CodigoEstablecimiento & " - " + TerceroEstabObjeto.Nombre.Trim
            End If
        End Get
    End Property

    ''' <summary>
    ''' Total del documento
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property TotalCalculado As Decimal
        Get
            ' Only these three amounts are summed. Taxes in ListaImpuestos are not added. Example:
            ' 100000 + 19000 + 8000 = 127000.
            TotalCalculado = Valor + ValorIva + ValorConsumo
        End Get
    End Property

    ''' <summary>
    '''  Cadena con el texto del numero de autorizacion
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Autorizacion As String
        Get
            ' All values are strings and are inserted as stored, with no date or number
            ' formatting. A Nothing argument prints as empty.
            Autorizacion = String.Format("Autorizaciòn DIAN: Nº  {0}  Vigente Desde :  {1}  Vigente Hasta :  {2}  Prefijo :  {3}   Del   {4}   al    {5}", Resolucion, FechaRes, FechaVence, PrefijoDoc, NumDesde, NumHasta)
        End Get
    End Property

    ''' <summary>
    ''' cadena para visualizar en la factura Id tercero - Nombre
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Clientefactura As String
        Get
            ' + runs first, so the separator joins Nombre before & appends Tercero as text.
            Clientefactura = Tercero & "  -  " + Nombre
        End Get
    End Property


    ''' <summary>
    ''' Dirección completa de la factura para su visualización
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property DireccionTercero As String
        Get
            Dim Addre As String
            Addre = ""
            ' The branch address takes precedence over the customer address.
            If IsNothing(TerceroEstabObjeto) Then
                If IsNothing(Cliente) Then
                    DireccionTercero = ""
                Else
                    Addre = Cliente.Direccion
                    ' IsNullOrEmpty is used, not IsNullOrWhiteSpace, so a whitespace-only Barrio
                    ' or city still adds its label.
                    If Not String.IsNullOrEmpty(Cliente.Barrio) Then
                        Addre = Addre + " Barrio: " + Cliente.Barrio
                    End If
                    If Not String.IsNullOrEmpty(Cliente.NombreCiudad) Then
                        Addre = Addre + " - Ciudad: " + Cliente.NombreCiudad
                    End If
                    DireccionTercero = Addre
                End If
            Else
                Addre = TerceroEstabObjeto.Direccion
                If Not String.IsNullOrEmpty(TerceroEstabObjeto.Barrio) Then
                    Addre = Addre + " Barrio: " + TerceroEstabObjeto.Barrio
                End If
                If Not String.IsNullOrEmpty(TerceroEstabObjeto.Ciudad) Then
                    Addre = Addre + " - Ciudad: " + TerceroEstabObjeto.Ciudad
                End If
                DireccionTercero = Addre
            End If
        End Get
    End Property

    ''' <summary>
    ''' Numero del comprobante unido ya sea con el prefijo o comprobante propio
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property FacturaNo As String
        Get
            ' The format depends on TipoDocumento. Each branch below yields a different layout, so
            ' printed numbers change if a type moves between branches.
            Dim Num As String
            If TipoDocumento = "VE" Then 'difereciar por tipo documento
                FacturaNo = Prefijo + "-" + NumComprobante
            Else
                If TipoDocumento = "NP" Or TipoDocumento = "NA" Or TipoDocumento = "SA" Or TipoDocumento = "EN" Or TipoDocumento = "TR" Then
                    ' The number is zero-padded to six digits: 42 gives "000042". PadLeft never
                    ' truncates, so 1234567 stays seven digits.
                    Num = SecComprobante.ToString
                    FacturaNo = TipoComprobante + " - " & IdTipoComprobante & "  " + Num.PadLeft(6, "0"c)
                ElseIf TipoDocumento = "CO" Or TipoDocumento = "DC" Then
                    ' Without a prefix, this falls back to the type-id-sequence layout, with no
                    ' padding.
                    If String.IsNullOrEmpty(Prefijo) Then
                        FacturaNo = $"{TipoComprobante}-{IdTipoComprobante}-{SecComprobante}"
                    Else
                        FacturaNo = $"{Prefijo}-{SecComprobante}"
                    End If
                Else
                    FacturaNo = TipoComprobante + "-" & IdTipoComprobante & "-" + SecComprobante.ToString
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Teléfonos del Cliente
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property TelefonosCliente As String
        Get
            ' On the customer path, only the first non-blank of Telefono1, Telefono2 and
            ' NumeroCelular is used. The first two are followed by " - ", so "3001234" gives
            ' "3001234 - ".
            If IsNothing(TerceroEstabObjeto) Then
                If IsNothing(Cliente) Then
                    TelefonosCliente = ""
                Else
                    TelefonosCliente = ""
                    If Not String.IsNullOrWhiteSpace(Cliente.Telefono1) Then
                        TelefonosCliente = Cliente.Telefono1 + " - "
                    ElseIf Not String.IsNullOrWhiteSpace(Cliente.Telefono2) Then
                        TelefonosCliente = Cliente.Telefono2 + " - "
                    ElseIf Not String.IsNullOrWhiteSpace(Cliente.NumeroCelular) Then
                        TelefonosCliente = Cliente.NumeroCelular
                    End If
                End If
            Else
                ' Both branch fields are joined with one space. A single pass collapses one double
                ' space, and nothing is trimmed.
                TelefonosCliente = (TerceroEstabObjeto.Telefonos + " " + TerceroEstabObjeto.Celular).Replace("  ", " ")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Numero de Secuencia
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NumeroSecuencial As String
        Get
            ' This must stay in step with the CO/DC prefix branch of FacturaNo. Note that this
            ' check uses IsNullOrWhiteSpace, while FacturaNo uses IsNullOrEmpty.
            If (TipoDocumento = "CO" Or TipoDocumento = "DC") AndAlso
                Not String.IsNullOrWhiteSpace(Prefijo) Then
                NumeroSecuencial = SecComprobante.ToString
            Else
                NumeroSecuencial = NumComprobante
            End If
        End Get
    End Property

    ''' <summary>
    ''' Document queries the server runs by name (ApiFacturacion.Consultar); AñoSiguiente: documents
    ''' dated in the year after the given date.
    ''' </summary>
    Public Enum FiltroConsultaSQL
        AñoSiguiente
    End Enum

End Class
