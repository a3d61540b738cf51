Imports System.Data
Imports VelraRo
Imports Xunit

''' <summary>
''' 019_ZentaVo is a module of WPF screens, which Mono cannot load; the API clients its jobs call are
''' tested in their own parts. What runs here without WPF is the import row of job 019-26: the
''' wizard's table becomes MovimientoImportacion rows through VelraRo.TableToClass, as
''' frmImportarMovimientos does, before the vouchers are built from them.
''' </summary>
Public Class MovimientoImportacionTests

    <Fact>
    Public Sub ImportarMovimientos_FilaDelAsistenteQuedaComoTexto()
        Dim tabla As New DataTable
        For Each columna In {"DocTipoComp", "DocIdComp", "DocNumero", "DocTercero", "Cuenta", "Tercero", "Valor", "BaseRet", "FechaVence"}
            tabla.Columns.Add(columna, GetType(Object))
        Next
        ' Numbers, an amount with a foreign separator and a bad date, as an Excel sheet may give them.
        tabla.Rows.Add("CE", 3, 1045, 900123456L, "110505", 800111222L, "1.234,50", "abc", "31/02/2024")

        Dim filas = TableToClass.ToLIst(Of ZentaVo.MovimientoImportacion)(tabla)

        Dim fila = Assert.Single(filas)
        Assert.Equal("CE", fila.DocTipoComp)
        Assert.Equal("1045", fila.DocNumero)
        Assert.Equal("900123456", fila.DocTercero)
        Assert.Equal("800111222", fila.Tercero)
        Assert.Equal("1.234,50", fila.Valor)
        Assert.Equal("abc", fila.BaseRet)
        Assert.Equal("31/02/2024", fila.FechaVence)
    End Sub

End Class
