' Builds Expression(Of Func(Of T, Boolean)) predicates at run time so that filters can be chained
' before a query runs. [True] and [False] are neutral seeds: start an [And] chain with [True] and
' an [Or] chain with [False]. [And] and [Or] merge two predicates into one lambda over the first
' predicate's parameter.
Imports System.Linq.Expressions

''' <summary>
''' Constructor de predicados para construir consultas LINQ dinámicamente.
''' </summary>
Public Module PredicateBuilder

    Public Function [True](Of T)() As Expression(Of Func(Of T, Boolean))
        Return Function(f) True
    End Function

    Public Function [False](Of T)() As Expression(Of Func(Of T, Boolean))
        Return Function(f) False
    End Function

    Public Function [Or](Of T)(expr1 As Expression(Of Func(Of T, Boolean)), expr2 As Expression(Of Func(Of T, Boolean))) As Expression(Of Func(Of T, Boolean))
        ' expr2 keeps its own parameter, so its body is reached through an Invoke node that is
        ' given expr1's parameter; for example, And(x => x > 1, y => y < 5) yields x => x > 1
        ' AndAlso Invoke(y => y < 5, x).
        Dim invokedExpr = System.Linq.Expressions.Expression.Invoke(expr2, expr1.Parameters.Cast(Of Expression))

        Return System.Linq.Expressions.Expression.Lambda(Of Func(Of T, Boolean))(
            System.Linq.Expressions.Expression.OrElse(expr1.Body, invokedExpr), expr1.Parameters)
    End Function

    Public Function [And](Of T)(expr1 As Expression(Of Func(Of T, Boolean)), expr2 As Expression(Of Func(Of T, Boolean))) As Expression(Of Func(Of T, Boolean))
        Dim invokedExpr = System.Linq.Expressions.Expression.Invoke(expr2, expr1.Parameters.Cast(Of Expression))

        Return System.Linq.Expressions.Expression.Lambda(Of Func(Of T, Boolean))(
            System.Linq.Expressions.Expression.AndAlso(expr1.Body, invokedExpr), expr1.Parameters)
    End Function

End Module
