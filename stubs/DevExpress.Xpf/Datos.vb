' Stand-in for the two DevExpress.Data.Filtering types that only the WPF grid and editors name (called members
' only); the rest of DevExpress.Data is in stubs/DevExpress.Reporting.
Namespace DevExpress.Data.Filtering

    Public Enum FilterCondition
        Contains
    End Enum

    ''' <summary>A filter expression; the stand-in keeps the object and never evaluates it.</summary>
    Public Class CriteriaOperator
    End Class

End Namespace
