''' <summary>
''' Line-item record made of settable properties, with no validation or behavior. Amounts,
''' quantities and start_date are strings, so any parsing falls to callers. unit_measure_id and
''' type_item_identification_id are integers, and is_RNDC and free_of_charge_indicator are booleans.
''' The allowance_charges and tax_totals lists stay Nothing until a caller assigns them, so code
''' reading them must check first.
''' </summary>
Public Class Movimientos
    Public Property is_RNDC As Boolean
    Public Property unit_measure_consignment_id As String
    Public Property RNDC_consignment_number As String
    Public Property internal_consignment_number As String
    Public Property value_consignment As String
    Public Property quantity_consignment As String
    Public Property unit_measure_id As Integer
    Public Property invoiced_quantity As String
    Public Property line_extension_amount As String
    Public Property free_of_charge_indicator As Boolean
    Public Property allowance_charges As List(Of DescuentosAplicados)
    Public Property tax_totals As List(Of ImpuestosTotales)
    Public Property description As String
    Public Property notes As String
    Public Property code As String
    Public Property agentparty As String
    Public Property agentparty_dv As String
    Public Property type_item_identification_id As Integer
    Public Property price_amount As String
    Public Property base_quantity As String
    Public Property type_generation_transmition_id As String
    Public Property start_date As String
End Class
