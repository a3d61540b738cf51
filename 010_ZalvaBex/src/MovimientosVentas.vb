Imports VelraRo
Public Class MovimientosVentas
    Inherits MovimientoInventario

    Public Property Tipo As String  'Valor del campo Tipo del movimiento (DB campo disparador: SAC ó INV)
    Public Property FechaDoc As Date
    Public Property FechaSys As Date
    Public Property Tercero As Long
    Public Property Comprobante As String
    ''' <summary>
    ''' Indica la cantidad que se devuelve por motivo de nota crédito
    ''' </summary>
    Public Property CantEntra As Decimal
    ''' <summary>
    ''' Indica la cantidad que se vende
    ''' </summary>
    Public Property CantSale As Decimal
    ''' <summary>
    ''' Indica el valor de la cantidad que se devuelve por motivo de nota crédito
    ''' </summary>
    Public Property ValEntra As Decimal
    ''' <summary>
    ''' Indica el valor de la cantidad que se vende
    ''' </summary>
    Public Property ValSale As Decimal
    ''' <summary>
    ''' Indica el valor final de la venta
    ''' </summary>
    Public Property VrVentaFinal As Decimal
    Public Property DocSecuencial As Integer
    Public Property BD As String 'Generalmente Almacena INV.

    Public Property DocumentoNombre As String

    Public Property TerceroNombre As String
    Public Property ProductoNombre As String
    Public Property EstadoAprobacion As Byte
    ''' <summary>
    ''' Only the value 1 counts as pending; 0 and every other value mean not pending.
    ''' </summary>
    Public ReadOnly Property EstaPendientePorAprobar As Boolean
        Get
            Return EstadoAprobacion = 1
        End Get
    End Property
    ''' <summary>
    ''' Built on EstaPendientePorAprobar, so changing which value means pending also changes this
    ''' text.
    ''' </summary>
    Public ReadOnly Property EstadoAprobacionTexto As String
        Get
            ' Moves that are not pending show a blank status instead of a label, so only pending
            ' rows stand out.
            If EstaPendientePorAprobar = False Then  'Si no esta pendiente por aprobar el movimiento no tiene ningun estado.
                Return ""
            Else
                Return "Pendiente por Aprobar"
            End If
        End Get
    End Property
    Public Property PresentaNombre As String
    Public Property Seleccionado As Boolean
    Public Property ValorAnterior As Decimal
    Public Property CantidadAnterior As Decimal
    Public Property ValorFinal As Decimal
    Public Property CantidadFinal As Decimal


End Class
