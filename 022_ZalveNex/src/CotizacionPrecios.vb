' Checks whether the user holds the permission to keep quoted prices. When some inventory
' movements are flagged as out of range, it lists each such product with its quoted and billed
' unit values and asks the user whether to continue. A quoted line is matched to a movement by
' Item.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor

Module CotizacionPrecios

    Public Const PermisoRespetarPreciosCotizados As Integer = 3960

    Public Function PuedeRespetarPreciosCotizados() As Boolean
        Return PermisoSistema.TransaccionAutorizada(PermisoRespetarPreciosCotizados, False)
    End Function

    Public Function ConfirmarPreciosAjustados(movimientosCotizados As List(Of CotizacionMovimiento), movimientos As List(Of MovimientoInventario)) As Boolean

        Dim movimientosFueraRango As List(Of MovimientoInventario) = movimientos.Where(Function(m) m.MovimientoAplicaPermisoFueraRango).ToList()
        ' With no flagged movements, it returns True without showing any prompt.
        If movimientosFueraRango.Count = 0 Then Return True

        Dim mensaje As New Text.StringBuilder()
        mensaje.AppendLine("No tiene autorizacion para facturar valores fuera del rango permitido, asi que los siguientes productos NO conservan el precio de la cotizacion:")
        mensaje.AppendLine()
        For Each mFuera In movimientosFueraRango
            Dim cot As CotizacionMovimiento = movimientosCotizados.FirstOrDefault(Function(c) c.Item = mFuera.Item)
            ' If no quoted line has the same Item, the quoted value shows as 0.
            Dim valCot As Decimal = If(cot Is Nothing, 0D, cot.ValorUnidad)
            mensaje.AppendLine($"{mFuera.Producto}  {mFuera.ProductoDescripcion}")
            mensaje.AppendLine($"       Cotizado: {FormatCurrency(valCot, 2)}      Se factura: {FormatCurrency(mFuera.ValUnidad, 2)}")
        Next
        mensaje.AppendLine()
        mensaje.Append("¿Desea continuar con los valores ajustados?")
        ' Only a Yes answer returns True; No returns False.
        Return PeldenixMensaje.Mostrar(mensaje.ToString(), "Precios Fuera del Rango Permitido", MessageBoxButton.YesNo, MessageBoxImage.Warning) = MessageBoxResult.Yes

    End Function

End Module
