' Declares the delegate signatures for ctrlMovimientoItem events and two data classes:
' ControlDocumento, which holds product data and per-document flags, and AgregandoItemArgs, which
' carries an item in event arguments.
Imports VelraRo.EnumClases.Enumeraciones
Imports AlbeNor.ControlesTemaClaro
Imports ZalvaBex
Imports VelraRo
Imports DevExpress.Xpf.Core
Imports AlbeNor
Imports System.Windows.Controls
Imports DevExpress.Xpf.Editors
Imports DevExpress.XtraPrinting.BarCode

Partial Public Class ctrlMovimientoItem
    Inherits UserControl

    Implements IObserver

#Region "EventArgs"

    Public Delegate Sub SolicitaReclacularNumItemEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Shares AgregandoItemArgs with LimpiaItemEventHandler, so both kinds of handler get the same
    ''' item, number and editing data.
    ''' </summary>
    Public Delegate Sub AgregarItemEventHandler(sender As Object, e As AgregandoItemArgs)
    Public Delegate Sub LimpiaItemEventHandler(sender As Object, e As AgregandoItemArgs)
    Public Delegate Sub MostrarOtrosDatosEventHandler(sender As Object, e As EventArgs)

#End Region

End Class

Public Class ControlDocumento
    ''' <summary>
    ''' Starts as a plain Object instance rather than Nothing, so callers must cast it to use it.
    ''' </summary>
    Public Property ListaMovimientos As New Object
    Public Property DatosProducto As Producto
    ''' <summary>
    ''' Every flag in this class starts False, so a new instance turns on none of these options
    ''' until they are set.
    ''' </summary>
    Public Property ValidarExistenciaProductos As Boolean = False
    Public Property PedirDatosIndividualizado As Boolean = False
    Public Property ConsultarPromociones As Boolean = False
    Public Property EsFormularioDocumentoSoporte As Boolean = False
End Class

Public Class AgregandoItemArgs
    Inherits EventArgs

    Public Property ItemObjeto As Object

    ''' <summary>
    ''' Starts False, and a handler can set it to True.
    ''' </summary>
    Public Property Cancelar As Boolean = False

    ''' <summary>
    ''' Define el número de item del documento si ya existe
    ''' </summary>
    Public Property NumItem As Integer

    Public Property EditandoItem As Boolean

End Class
