' Stand-in for DevExpress XtraReports enumerations (called members only: the members this repository names, and
' the zero value that stands for a setting the layout leaves unset).
Namespace DevExpress.XtraReports

    Public Enum ScriptLanguage
        CSharp
        VisualBasic
    End Enum

End Namespace

Namespace DevExpress.XtraReports.UI

    <Flags>
    Public Enum HorizontalAnchorStyles
        None = 0
        Left = 1
        Right = 2
        Both = 3
    End Enum

    <Flags>
    Public Enum VerticalAnchorStyles
        None = 0
        Top = 1
        Bottom = 2
        Both = 3
    End Enum

    Public Enum SummaryRunning
        None
        Group
        Report
        Page
    End Enum

    Public Enum SummaryFunc
        Sum
    End Enum

    Public Enum XRColumnSortOrder
        None
        Ascending
        Descending
    End Enum

    Public Enum ReportUnit
        HundredthsOfAnInch
        TenthsOfAMillimeter
    End Enum

    Public Enum PageBreak
        None
        BeforeBand
        AfterBand
        BeforeBandExceptFirstEntry
        AfterBandExceptLastEntry
        BeforeBandKeepTogether
    End Enum

    Public Enum GroupUnion
        None
        WholePage
        WithFirstDetail
    End Enum

    Public Enum GroupFooterUnion
        None
        WithLastDetail
    End Enum

    Public Enum MultiColumnMode
        None
        UseColumnCount
        UseColumnWidth
    End Enum

    Public Enum ProcessHiddenCellMode
        LeaveEmptySpace
        StretchPreviousCell
        StretchNextCell
        ResizeCellsEqually
    End Enum

    Public Enum TextFitMode
        None
        GrowOnly
    End Enum

    Public Enum ValueSuppressType
        Leave
        Suppress
        SuppressAndShrink
    End Enum

    Public Enum RightToLeft
        No
    End Enum

    Public Enum PrintOnPages
        AllPages
        NotWithReportFooter
    End Enum

End Namespace
