Imports LanroRio
Imports PeldenixApiConciliacionBancaria
Imports Xunit

''' <summary>
''' The combined matching of the bank reconciliation (ConciliacionCombinada, under
''' frmCrearConciliacionBancaria's automatic reconciliation).
''' </summary>
Public Class ConciliacionCombinadaTests

    ''' <summary>
    ''' A fixed base date. Mov shifts it by a number of days, so the date window can be tested.
    ''' </summary>
    Private Shared ReadOnly Dia As New Date(2024, 3, 10)

    ''' <summary>
    ''' Builds a bank movement with sequence number, money in, money out, day offset from Dia, and
    ''' whether it is already matched.
    ''' </summary>
    Private Shared Function Mov(sec As Integer, entra As Decimal, sale As Decimal, dias As Integer, Optional seleccionado As Boolean = False) As ListaConciliacionBancaria
        Return New ListaConciliacionBancaria With {.SecuencialIngreso = sec, .ValorEntra = entra, .ValorSale = sale, .Fecha = Dia.AddDays(dias), .Seleccionado = seleccionado}
    End Function

    <Fact>
    Public Sub Entrada_TomaLaPrimeraCombinacionDentroDeLaVentanaYLaMarca()
        ' 300 far outside the 5-day window and 300 already matched are not offered; {100, 200}
        ' is found before {250, 50} and only its movements are marked in the caller's list.
        Dim banco = New List(Of ListaConciliacionBancaria) From {
            Mov(1, 100, 0, 0), Mov(2, 250, 0, 1), Mov(3, 200, 0, 2), Mov(4, 50, 0, 3), Mov(5, 300, 0, 10), Mov(6, 300, 0, 0, True)}
        ' The target is an entry of 300 on the base date.
        Dim r = New ConciliacionCombinada().EncontrarCombinaciones(banco, Mov(99, 300, 0, 0))
        Assert.Single(r)
        Assert.Equal({1, 3}, r(0).Select(Function(m) m.SecuencialIngreso))
        ' Movement 6 was matched beforehand and stays marked alongside the new 1 and 3.
        Assert.Equal({1, 3, 6}, banco.Where(Function(m) m.Seleccionado).Select(Function(m) m.SecuencialIngreso))
    End Sub

    <Fact>
    Public Sub Salida_SumaSoloValorSaleYSinCombinacionNoMarcaNada()
        Dim banco = New List(Of ListaConciliacionBancaria) From {Mov(1, 120, 0, 0), Mov(2, 0, 100, 0), Mov(3, 0, 20, 1)}
        ' For an outgoing target only ValorSale is added: 100 + 20 = 120. The 120 entry is
        ' ignored.
        Dim r = New ConciliacionCombinada().EncontrarCombinaciones(banco, Mov(99, 0, 120, 0))
        Assert.Equal({2, 3}, r.Single().Select(Function(m) m.SecuencialIngreso))

        ' Here 70 + 40 = 110 never reaches 100, so the result is empty and nothing in the list is
        ' marked.
        Dim otro = New List(Of ListaConciliacionBancaria) From {Mov(1, 0, 70, 0), Mov(2, 0, 40, 0)}
        Assert.Empty(New ConciliacionCombinada().EncontrarCombinaciones(otro, Mov(99, 0, 100, 0)))
        Assert.DoesNotContain(otro, Function(m) m.Seleccionado)
    End Sub

    <Fact>
    Public Sub QueSuman_ConCentavosTomaElValorExacto()
        ' 10.25 + 20.50 = 30.75; rounded to 31, the target matched no pair at all.
        Dim lista = New List(Of ListaConciliacionBancaria) From {Mov(1, 10.25D, 0, 0), Mov(2, 20.5D, 0, 0), Mov(3, 0.5D, 0, 0)}
        ' Adding movement 3 would give 31.25, so the exact pair 1 and 2 is the only match.
        Dim r = New ConciliacionCombinada().EncontrarCombinacionesQueSuman(lista, 30.75D)
        Assert.Equal({1, 2}, r.Single().Select(Function(m) m.SecuencialIngreso))
    End Sub
End Class
