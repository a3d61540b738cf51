' Stand-in for DevExpress.Data, DevExpress.Utils.CommonDialogs, DevExpress.XtraGrid, DevExpress.XtraEditors.Repository,
' DevExpress.Office and DevExpress.XtraRichEdit (called members only): the enumerations and plain types that grid,
' dialog and rich-text code names.
Namespace DevExpress.Data

    Public Enum SummaryItemType
        Sum
        Count
        Average
    End Enum

    Public Enum UnboundColumnType
        Bound
        [Integer]
        [Decimal]
        [DateTime]
        [String]
        [Boolean]
    End Enum

    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum

End Namespace

Namespace DevExpress.Data.Filtering.Helpers

    Public Enum ClauseType
        Equals
        BeginsWith
        EndsWith
        Contains
        [Like]
        NotLike
    End Enum

End Namespace

Namespace DevExpress.Utils.CommonDialogs.Internal

    Public Enum DialogResult
        None
        OK
    End Enum

End Namespace

Namespace DevExpress.XtraGrid

    Public Enum ColumnSortMode
        [Default]
        Custom
    End Enum

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
    End Class

End Namespace

Namespace DevExpress.Office

    Public Enum DocumentUnit
        Document
        Millimeter
    End Enum

End Namespace

Namespace DevExpress.Office.Utils

    Public NotInheritable Class Units
        ''' <summary>Pixels at the given resolution to document units (1/300 inch).</summary>
        Public Shared Function PixelsToDocumentsF(value As Single, dpi As Single) As Single
            Return value * 300.0F / dpi
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraRichEdit

    Public Enum RichEditRulerVisibility
        Auto
        Hidden = 2
    End Enum

End Namespace
