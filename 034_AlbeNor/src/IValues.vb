''' <summary>
''' A control placed in frmImportarAsistente (its Control) that adds its own values to the import:
''' ValidateValues checks them before confirming, GetValues gives them as DatosControl.
''' </summary>
Public Interface IValues
    Function ValidateValues() As Boolean
    Function GetValues() As IDictionary
End Interface
