' Stand-in for DevExpress XtraReports bindings, grouping, summaries and parameters (called members only): they
' are kept as written; expressions are not evaluated.
Namespace DevExpress.XtraReports.UI

    ''' <summary>A list that also takes an array at once, as the layouts fill their lists.</summary>
    Public Class ItemCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)
        Public Sub AddRange(items As T())
            For Each i In items
                Add(i)
            Next
        End Sub
    End Class

    Public Class ExpressionBinding
        Public Sub New()
        End Sub
        Public Sub New(propertyName As String, expression As String)
            Me.PropertyName = propertyName
            Me.Expression = expression
        End Sub
        Public Sub New(eventName As String, propertyName As String, expression As String)
            Me.New(propertyName, expression)
            Me.EventName = eventName
        End Sub
        Public Property EventName As String = "BeforePrint"
        Public Property PropertyName As String
        Public Property Expression As String
    End Class

    Public Class XRBinding
        Public Sub New()
        End Sub
        Public Sub New(propertyName As String, dataSource As Object, dataMember As String, Optional formatString As String = Nothing)
            Me.PropertyName = propertyName
            Me.DataSource = dataSource
            Me.DataMember = dataMember
            Me.FormatString = formatString
        End Sub
        Public Property PropertyName As String
        Public Property DataSource As Object
        Public Property DataMember As String
        Public Property FormatString As String
    End Class

    Public Class XRBindingCollection
        Inherits ItemCollection(Of XRBinding)
        Public Overloads Sub Add(propertyName As String, dataSource As Object, dataMember As String)
            Add(New XRBinding(propertyName, dataSource, dataMember))
        End Sub
    End Class

    Public Class GroupField
        Public Sub New()
        End Sub
        Public Sub New(fieldName As String, Optional sortOrder As XRColumnSortOrder = XRColumnSortOrder.Ascending)
            Me.FieldName = fieldName
            Me.SortOrder = sortOrder
        End Sub
        Public Property FieldName As String
        Public Property SortOrder As XRColumnSortOrder = XRColumnSortOrder.Ascending
    End Class

    Public Class CalculatedField
        Public Property Name As String
        Public Property Expression As String
        Public Property DataMember As String
    End Class

    Public Class XRSummary
        Public Property Running As SummaryRunning
        Public Property Func As SummaryFunc
        Public Property FormatString As String
        Public Property IgnoreNullValues As Boolean
    End Class

    Public Class ParameterBinding
        Public Sub New(parameterName As String, dataSource As Object, dataMember As String)
            Me.ParameterName = parameterName
            Me.DataSource = dataSource
            Me.DataMember = dataMember
        End Sub
        Public Property ParameterName As String
        Public Property DataSource As Object
        Public Property DataMember As String
    End Class

End Namespace

Namespace DevExpress.XtraReports.Parameters

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
        Public Property Type As Type = GetType(String)
        Public Property AllowNull As Boolean
        Public Property Visible As Boolean = True
    End Class

End Namespace
