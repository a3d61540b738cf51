' Holds a product's purchase, sale and cost figures for a month range and derives turnover and
' days in stock from them, recomputed on each read from fields that must be set first.
Imports System.Math

Public Class RotacionProductos
    Public Property Codigo As String

    Public Property Referencia As String

    Public Property Nombre As String

    Public Property CodBodega As Integer

    Public Property Categoria As Integer

    Public Property Marca As Integer

    Public Property UltCompra As Date?

    Public Property UltVenta As Date?

    Public Property UltValCompra As Decimal

    Public Property UltValVenta As Decimal

    ' Son calculados

    Public Property ValorInicial As Decimal

    Public Property ValorFinal As Decimal

    Public Property CantidadFinal As Decimal

    Public Property CostoVenta As Decimal

    Public Property CostoPromedio As Decimal

    Public Property MesDesde As Integer

    Public Property MesHasta As Integer

    Public ReadOnly Property Rotacion As Decimal

        Get

            Dim xRot As Decimal = 0
            ' Stays 0 unless both costs are positive, which also avoids dividing by zero; e.g.
            ' 1200 / 400 gives 3.00.
            If CostoPromedio > 0 And CostoVenta > 0 Then
                xRot = CostoVenta / CostoPromedio
                xRot = Round(xRot, 2)
            End If

            Return xRot
        End Get
    End Property

    Public ReadOnly Property DiasAlmacen As Decimal
        Get
            Dim xDias As Decimal = 0

            If Rotacion > 0 Then

                ' The month span counts both ends: MesDesde 1 to MesHasta 6 is 6 months, so a
                ' rotation of 3 gives 6 / 3 * 30 = 60 days.
                Dim xCantMeses As Decimal = MesHasta - MesDesde + 1
                xDias = (xCantMeses / Rotacion) * 30
                xDias = Round(xDias, 2)

            End If

            Return xDias

        End Get
    End Property

End Class
