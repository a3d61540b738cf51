Imports Newtonsoft.Json
Imports ElreNor
Imports BelneLio

''' <summary>
''' Parametros para el infraestructura CalcularRetenciones
''' </summary>
Public Class CalcularRetencionesParams

    ''' <summary>
    ''' Tipo de calculo
    ''' </summary>
    Public Property TipoCalculo As TipoCalculoRetencion = TipoCalculoRetencion.PorTercero

    ''' <summary>
    ''' (Tipo de documento al que aplica la retencion)</summary>
    Public Property Aplica As Short

    ''' <summary>
    ''' Tercero 
    ''' </summary>
    ''' <returns></returns>
    Public Property Tercero As Cliente

    ''' <summary>
    ''' Codigos Permitidos
    ''' </summary>
    ''' <returns></returns>
    Public Property CodigosPermitidos As New HashSet(Of Short)

    ''' <summary>
    ''' Objetivo:
    ''' * Si el Tercero es Retenible y la Configuracion de la entidad es Facturacion y 
    ''' donde LCR_NUPE ~= TER_CODIGO
    ''' </summary>
    ''' <returns></returns>
    Public Property ListaRetencionCliente As List(Of ClientesRetencion) = New List(Of ClientesRetencion)

    ''' <summary>
    ''' Every collection here starts empty, not Nothing, so a caller that fills only some of them
    ''' can still enumerate the rest.
    ''' </summary>
    Public Property Conceptos As List(Of ConsultaConceptoRetencion) = New List(Of ConsultaConceptoRetencion)

    Public Property Movimientos As List(Of MovimientoInventario) = New List(Of MovimientoInventario)

    Public Property DescuentosExistentes As List(Of DocumentoOtros) = New List(Of DocumentoOtros)

    Public Property FechaDocumento As DateTime

    ''' <summary>
    ''' A HashSet, so adding the same profile type twice keeps a single entry.
    ''' </summary>
    Public Property TiposPerfilTercero As New HashSet(Of Integer)()

    Public Property ConceptosPorPerfilProducto As New Dictionary(Of Integer, HashSet(Of Integer))()

    Public Property ReglasMatriz As List(Of MatrizRetencion) = New List(Of MatrizRetencion)
End Class

''' <summary>
''' Resultado del infraestructura CalcularRetenciones
''' </summary>
Public Class CalcularRetencionesResult
    ''' <summary>
    ''' Starts as an empty list, so a calculation that finds no withholding still returns a list
    ''' rather than Nothing.
    ''' </summary>
    Public Property Retenciones As List(Of DocumentoOtros) = New List(Of DocumentoOtros)
End Class
