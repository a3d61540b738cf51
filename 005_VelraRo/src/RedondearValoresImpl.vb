''' <summary>
''' Rounds to a multiple of Denominador_a_Redondear; with step 1 and no decimals, 1234.56 gives 1235
''' but 1234.50 gives 1234, since only a fraction above .50 rounds up.
''' </summary>
Public Class RedondearValoresImpl : Implements IRedondear
    Public Function RedondearValores(
    ByVal Valor As Decimal,
    Optional ByVal NumerodeDecimales As Integer = 0,
    Optional ByVal Denominador_a_Redondear As Decimal = 1) _
    As Decimal Implements IRedondear.RedondearValores

        Dim LocResultado As Decimal
        Dim LocDecimales As Decimal
        Dim LocEntero As Decimal
        Dim LocDecimalesMayo As Decimal
        Try
            ' Validar valores
            If Denominador_a_Redondear <= 0 Then Denominador_a_Redondear = 1
            If NumerodeDecimales <= 0 Then NumerodeDecimales = 0

            LocEntero = Fix(Valor / Denominador_a_Redondear)
            ' Sacar número de decimales del valor redondeado El
            ' Kept whole as a percentage (not cut to two digits), so any remainder above one half
            ' rounds away from zero, for negative values too.
            LocDecimales = ((Valor / Denominador_a_Redondear) - LocEntero) * 100

            ' A step other than 1 ignores the requested decimals: 1260 with step 100 gives 1300,
            ' and 1250 gives 1200.
            If NumerodeDecimales = 0 OrElse Denominador_a_Redondear <> 1 Then
                ' Validar decimales contra el centro para que redondee
                If Math.Abs(LocDecimales) > 50 Then
                    LocResultado = (LocEntero * Denominador_a_Redondear) + (Math.Sign(Valor) * Denominador_a_Redondear)
                Else
                    LocResultado = LocEntero * Denominador_a_Redondear
                End If
            Else
                LocResultado = LocEntero
            End If

            'Redondeo de decimales
            If NumerodeDecimales > 0 Then
                If Denominador_a_Redondear = 1 Then
                    LocDecimales = (LocDecimales / 100) * CDec(10 ^ NumerodeDecimales)
                    LocEntero = Fix(LocDecimales / Denominador_a_Redondear)
                    LocDecimales = ((LocDecimales / Denominador_a_Redondear) - LocEntero) * 100
                    If Math.Abs(LocDecimales) > 50 Then
                        LocDecimalesMayo = (LocEntero + Math.Sign(Valor)) / CDec(10 ^ NumerodeDecimales)
                    Else
                        LocDecimalesMayo = LocEntero / CDec(10 ^ NumerodeDecimales)
                    End If
                End If
            End If

            LocResultado = LocResultado + LocDecimalesMayo
        Catch ex As Exception

        End Try
        Return LocResultado
    End Function
End Class
