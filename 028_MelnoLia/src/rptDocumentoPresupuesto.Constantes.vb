Partial Public Class rptDocumentoPresupuesto

    ' Alto estándar en pixeles de cada fila de los bloques Documento / Datos del reporte.
    ' Se usa para compactar el bloque cuando una fila opcional (Beneficiario, Contrato y Proceso) no aplica.
    Public Const AltoFilaEstandar As Single = 45.0F

End Class
