''' <summary>
''' Holds the data of an invoice or credit-note request as plain property containers with no logic.
''' The top-level class gathers the other types: a Customer for both customer and seller, payment
''' methods, monetary totals, tax totals and line items. Monetary amounts and dates are kept as
''' strings, so any formatting or arithmetic happens in the code that fills them. Optional parts are
''' left as Nothing or wrapped in Nullable structures.
''' </summary>
Public Class EnviarModeloFacturaLatamFacturaNormal
    Public Property number As Integer
    Public Property type_document_id As Integer
    Public Property [date] As String
    Public Property time As String
    Public Property resolution_number As String
    Public Property prefix As String
    Public Property notes As String
    Public Property noteAIU As String
    Public Property disable_confirmation_text As Boolean
    Public Property establishment_name As String
    Public Property establishment_address As String
    Public Property establishment_phone As String
    Public Property establishment_municipality As String
    Public Property establishment_email As String
    Public Property sendmail As Boolean
    Public Property sendmailtome As Boolean
    Public Property send_customer_credentials As Boolean
    Public Property seze As String
    Public Property head_note As String
    Public Property foot_note As String
    Public Property discrepancyresponsecode As Integer
    Public Property type_operation_id As String
    Public Property postal_zone_code As String
    ''' <summary>
    ''' This Nullable structure stays Nothing until assigned, so HasValue tells whether a referenced
    ''' document was given at all.
    ''' </summary>
    Public Property billing_reference As ReferenciaDocumentoNotaCredito?
    Public Property invoice_period As PeriodosDeTiempo
    ''' <summary>
    ''' Each list element is itself Nullable, so the list may hold Nothing entries as well as
    ''' values.
    ''' </summary>
    Public Property annexes As List(Of Anexos?)
    Public Property customer As Customer
    Public Property seller As Customer
    Public Property payment_form As List(Of MetodosDePago)
    Public Property legal_monetary_totals As MontosLegalesMonetarios
    Public Property tax_totals As List(Of ImpuestosTotales?)
    ''' <summary>
    ''' Both line lists share the Movimientos type, and a list that is never assigned stays Nothing.
    ''' </summary>
    Public Property invoice_lines As List(Of Movimientos)
    Public Property credit_note_lines As List(Of Movimientos)
    ''' <summary>
    ''' These three properties are created with New, so they exist from construction on. Every other
    ''' reference-type property starts as Nothing.
    ''' </summary>
    Public Property software_manufacturer As New SoftwareFacturador()
    Public Property buyer_benefits As New PuntosBeneficio
    Public Property cash_information As New InformacionCaja
End Class

Public Class PeriodosDeTiempo
    Public Property start_date As String
    Public Property end_date As String
End Class

Public Structure ReferenciaDocumentoNotaCredito
    Public Property number As String
    Public Property uuid As String
    Public Property issue_date As String
End Structure

Public Class Customer
    ''' <summary>
    ''' The number is a Long, so it can hold no leading zeros or letters, while dv is a separate
    ''' string.
    ''' </summary>
    Public Property identification_number As Long
    Public Property dv As String
    Public Property name As String
    Public Property phone As String
    Public Property address As String
    Public Property email As String
    Public Property postal_zone_code As String
    Public Property merchant_registration As String
    Public Property type_document_identification_id As Integer
    Public Property type_organization_id As Integer
    Public Property type_liability_id As Integer
    Public Property municipality_id As Integer
    Public Property type_regime_id As Integer
End Class

Public Class MetodosDePago
    Public Property payment_form_id As Integer
    Public Property payment_method_id As Integer
    Public Property payment_due_date As String
    Public Property duration_measure As Integer
    Public Property Nombre_metodo_Pago As String
End Class

Public Class MontosLegalesMonetarios
    Public Property line_extension_amount As String
    Public Property tax_exclusive_amount As String
    Public Property tax_inclusive_amount As String
    Public Property allowance_total_amount As String
    Public Property charge_total_amount As String
    Public Property payable_amount As String
End Class

Public Class DescuentosAplicados
    Public Property discount_id As Integer
    Public Property charge_indicator As Boolean
    Public Property allowance_charge_reason As String
    Public Property amount As String
    Public Property base_amount As String
End Class

''' <summary>
''' Because this is a structure, an item read from tax_totals is a copy. Changing one means writing
''' the whole value back into the list.
''' </summary>
Public Structure ImpuestosTotales
    Public Property tax_id As Integer
    Public Property tax_amount As String
    Public Property percent As String
    Public Property taxable_amount As String
    Public Property Nombre_Impuesto As String
End Structure
