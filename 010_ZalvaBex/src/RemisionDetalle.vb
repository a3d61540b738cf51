''' <summary>
''' Describes one remission line with quantities, prices, taxes, serials and billing links, and
''' derives its totals. ValorTotalFinal falls back to Valor plus ValIva until a total is set.
''' ValorUnidad in turn falls back to that total plus Descuento, divided by CantPres.
''' </summary>
Public Class RemisionDetalle
    Property Sec As Integer
    Property Item As Int16
    Property Remision As Integer
    Property Producto As String
    Property Bodega As Int16
    Property Descripcion As String
    Property Cantidad As Decimal
    Property Valor As Decimal
    Property CantPres As Decimal
    Property UnidPres As Decimal
    Property CodPres As Int16
    Property ValIva As Decimal
    Property PorcIva As Decimal
    Property Presenta As String
    Property TextoSeriales As String
    Property Facturado As Boolean
    Property Comentario As String
    Property Descuento As Decimal
    Property PorcDesc As Decimal
    Property Individualizado As Boolean
    Property CodConfigInd As Integer
    Property Talla As String
    Property Lote As String
    Property FechaVence As String
    Property Anulado As Boolean
    Property DocFact As Integer
    Property ItemFact As Integer
    Property CantFact As Decimal
    Property TablaImp As Integer
    Property ValorImp As Decimal
    Property PreciosConfig As PreciosPresentacion
    Property Remisionado As Decimal
    Property ListaSeriales As List(Of Seriales)
    Property DatosProdIndividualizado As DatosProdIndividualizado
    Private _ValorTotal As Decimal
    Property ValorTotalFinal As Decimal
        Get
            ' A stored zero counts as unset, so a total set to 0 is still reported as Valor +
            ' ValIva; for example, Valor 100 and ValIva 19 give 119.
            If _ValorTotal = 0 Then
                Return Valor + ValIva
            Else
                Return _ValorTotal
            End If
        End Get
        Set(value As Decimal)
            _ValorTotal = value
        End Set
    End Property
    Private _ValorUnidad As Decimal
    Property ValorUnidad As Decimal
        Get
            If _ValorUnidad = 0 Then
                If Me.ValorTotalFinal > 0 Then
                    ' For example, a total of 119, Descuento 1 and CantPres 2 give 60; a CantPres
                    ' of zero here raises DivideByZeroException.
                    Return ((Me.ValorTotalFinal + Me.Descuento) / CantPres)
                Else
                    Return 0
                End If
            Else
                Return _ValorUnidad
            End If
        End Get
        Set(value As Decimal)
            _ValorUnidad = value
        End Set
    End Property
    ReadOnly Property ValorVenta As Decimal
        Get
            ' The sale value subtracts ValorImp, not ValIva, from Valor.
            Return Me.Valor - Me.ValorImp
        End Get
    End Property
    Property ItemRemision As Int16
        Get
            Return Me.Item
        End Get
        Set(value As Int16)
            'Solo aplica para la propiedad get, no deja "set"
        End Set
    End Property
End Class
