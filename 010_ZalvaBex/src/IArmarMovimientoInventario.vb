' Contract with a single method that maps an ArmarMovimientoParams object to a
' MovimientoInventario.
Imports BelneLio.Modelos.Documentos
Imports BelneLio.Modelos.Documentos.Movimientos

Public Interface IArmarMovimientoInventario
    Function ArmarMovimiento(params As ArmarMovimientoParams) As MovimientoInventario
End Interface
