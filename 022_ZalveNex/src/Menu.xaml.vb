' Declares five kinds of document operation, from Factura_POS to Mandato, as one enum.
Imports System.Windows
Imports System.Windows.Controls
Imports ElreNor
Imports ZalvaBex
Imports DradeNo
Imports AlbeNor

Public Enum TipoOperacionDocumento
  Factura_POS
  Estandar_Por_defecto
  AIU
  Transporte
  Mandato
End Enum
