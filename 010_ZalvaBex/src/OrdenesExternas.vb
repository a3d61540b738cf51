''' <summary>
''' Order from the outside system. Its read-only properties turn internal codes into the invoicing
''' system's codes when the order is serialized.
''' </summary>
Public Class OrdenExterna
    Public Property id_orden As Integer
    ''' <summary>
    ''' Identificador de la orden desde el sistema que la envia, lo necesitaremos para la actualización del estado de la orden
    ''' </summary>
    Public Property consecutivo_externo As Integer
    ''' <summary>
    ''' Lo dejaremos vacio, pues se le asignara un numero desde PELDENIX
    ''' </summary>
    Public Property prefijo As String
    ''' <summary>
    ''' 1 NATURAL 2 JURIDICO
    ''' </summary>
    Public Property tipo_persona As String
    ''' <summary>
    ''' 11-> RC	13-> CC 	22-> CE 	31-> NIT	41->P 	42 -> DIE	47->PEP
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore> Public Property TipoDocPeldenix As Long
    ''' <summary>
    ''' RC	-> Registro civil de nacimiento 
    ''' CC	-> Cédula de ciudadanía
    ''' TI	-> Tarjeta de identidad
    ''' CE	-> Cedula de identidad colombiana
    ''' TE	-> Cedula de identidad extranjera
    ''' NIT	-> Número de identificación tributaria
    ''' P	-> Pasaporte
    ''' PEP	-> Permiso especial de permanencia
    ''' </summary>
    Public ReadOnly Property tipo_documento As String
        Get
            ' Any number not listed here, including the default 0, yields "". Only this letter
            ' code is written to the JSON, since TipoDocPeldenix is ignored.
            Select Case TipoDocPeldenix
                Case 11 'Registro civil de nacimiento
                    Return "RC"
                Case 12 'Tarjeta de identidad
                    Return "TI"
                Case 13 'Cedula de ciudadania
                    Return "CC"
                Case 21 'cedula identidad extranjera
                    Return "TE"
                Case 22 'Certificado de Caracter Diplomatico
                    Return "CE"
                Case 31 'Nit persona juridica
                    Return "NIT"
                Case 41 'Pasaporte
                    Return "P"
                Case 42 'Documento de Identidad Extranjero
                    Return "DIE"
                Case 47 'Permiso especial de permanencia
                    Return "PEP"
                Case 50 'Numero de Identificación Tributaria Persona Natural Extranjera
                    Return "NITE"
                Case 91 'Numero Unico de Identificación Personal - Colombia
                    Return "NUIP"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    Public Property documento As String
    Public Property nombres As String
    ''' <summary>
    ''' Solo los apellidos es para personas naturales
    ''' </summary>
    Public Property apellidos As String
    Public Property direccion As String
    Public Property codigo_pais As String
    Public Property codigo_departamento As String
    Public Property codigo_ciudad As String
    Public Property codigo_postal As String
    Public Property indicativo_telefono As String
    Public Property telefono As String
    Public Property email As String
    Public Property observaciones As String
    Public Property usuario As Int64
    Public Property tecnico As Int64

    Public Property total As Decimal
    Public Property subtotal As Decimal
    ''' <summary>
    ''' Both lists start as Nothing and serialize as null until they are assigned.
    ''' </summary>
    Public Property medios_pago As List(Of MedioPagoExterna)
    Public Property productos As List(Of OrdenDetalleExterna)

End Class

''' <summary>
''' Several outside codes map to the same invoicing code, so the original code cannot be recovered
''' from medio.
''' </summary>
Public Class MedioPagoExterna

    ''' <summary>
    ''' This code is kept out of the JSON. Set it before serializing, because only the mapped medio
    ''' is written out.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore> Property CodigoSistemaExterno As String
    ''' <summary>
    ''' Esta propiedad recibe un codigo de medio de pago externo y devuelve los codigos de medios de pago de PELDENIX para los valores ingresados 
    ''' </summary>
    Public ReadOnly Property medio As String
        Get
            ' The string code is compared as a number, so "10" and "010" both match Case 10. An
            ' unset code falls to Case Else and yields "".
            Select Case CodigoSistemaExterno
                Case 10 '"cod":"10","text":"EFECTIVO"
                    Return "EFE"
                Case 49 '"cod":"49","text":"CREDITO"
                    Return "TDB"
                Case 48 '"cod":"48","text":"DEBITO"
                    Return "TDB"
                Case 47 '"cod":"47","text":"TRANSFERENCIA"
                    Return "TRA"
                Case 42 '"cod":"42","text":"BONOS"
                    Return "CNG"
                Case 20 '"cod":"20","text":"CHEQUES"
                    Return "CHQ"
                Case 25 '"cod":"25","text":"WOMPI_MASTERCARD"
                    Return "CHQ"
                Case 23 '"cod":"23","text":"WOMPI_VISA"
                    Return "CHQ"
                Case 26 '"cod":"26","text":"DAVIPLATA"
                    Return "CHQ"
                Case 30 '"cod":"30","text":"TARJETA REGALO"
                    Return "TRA"
                Case 31 '"cod":"31","text":"BEE PAYMENT"
                    Return "TRA"
                Case 45 '"cod":"45","text":"BONO DE COLABORADOR"
                    Return "TRA"
                Case 44 '"cod":"44","text":"BONO DE DESCUENTO"
                    Return "CRE"
                Case 2 '"text":"CRÉDITO"
                    Return "CRE"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Valor del medio de pago
    ''' </summary>
    Public Property valor As Decimal


End Class
''' <summary>
''' One product or service line of the order.
''' </summary>
Public Class OrdenDetalleExterna
    Public Property referencia As String
    ''' <summary>
    ''' Nombre del producto para poderlo buscar en el
    ''' </summary>
    Public Property descripcion As String
    Public Property cantidad As Integer
    Public Property precio_antes_iva As Decimal
    Public Property descuento As Decimal
    Public Property iva As Decimal
    ''' <summary>
    ''' The letter code is kept out of the JSON. The serialized tipo is 0 for products and 1 for
    ''' services.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore> Public Property tipoProdPeldenix As String
    Public ReadOnly Property tipo As Integer
        Get
            ' Anything other than "S", including Nothing, counts as a product and yields 0.
            Select Case tipoProdPeldenix
                Case "P"
                    Return 0
                Case "S"
                    Return 1
                Case Else
                    Return 0
            End Select
        End Get
    End Property

End Class
