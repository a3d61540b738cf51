''' <summary>
''' Tax classes held in MovimientoInventarioImpuesto.CodigoClaseImpuesto (the tax type's ClaseImp).
''' Only the class the tax summary leaves out is named: 3 is the withholding at source, which the
''' tax calculation also keeps apart.
''' </summary>
Public Enum EnumClaseImpuesto As Short
    Retencion = 3
End Enum
