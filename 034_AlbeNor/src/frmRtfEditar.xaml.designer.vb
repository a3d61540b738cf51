<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents BarManager1 As DevExpress.Xpf.Bars.BarManager
    
    Friend WithEvents biFileNew As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFileOpen As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFileSave As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFileSaveAs As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFileQuickPrint As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFilePrint As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFilePrintPreview As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditUndo As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditRedo As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFileDocumentProperties As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditPaste As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditCut As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditCopy As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditPasteSpecial As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFont As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatFontName As DevExpress.Xpf.Bars.BarEditItem
    
    Friend WithEvents biFormatFontSize As DevExpress.Xpf.Bars.BarEditItem
    
    Friend WithEvents biFontSize As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatIncreaseFontSize As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatDecreaseFontSize As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biClearFormatting As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatClearFormatting As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFontShape As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatFontBold As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontItalic As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontUnderline As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontDoubleUnderline As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontStrikeout As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontDoubleStrikeout As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontSuperscript As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatFontSubscript As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biEditChangeCase As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biEditMakeUpperCase As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditMakeLowerCase As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditToggleCase As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFontColor As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatFontHighlightColor As DevExpress.Xpf.Office.UI.BarSplitButtonColorEditItem
    
    Friend WithEvents biFormatFontForeColor As DevExpress.Xpf.Office.UI.BarSplitButtonColorEditItem
    
    Friend WithEvents biNumberingList As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatBulletedList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatNumberingList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatMultilevelList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatRtlBulletedList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatRtlNumberingList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatRtlMultilevelList As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biParagraphIndent As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatDecreaseIndent As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatIncreaseIndent As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatRtlDecreaseIndent As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatRtlIncreaseIndent As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphRightToLeft As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphLeftToRight As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biShowWhitespace As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biViewShowWhitespace As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biParagraphAlignment As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatParagraphAlignLeft As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignCenter As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignRight As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignJustify As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignArabicJustifyGroup As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biFormatParagraphAlignArabicJustify As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignJustifyLow As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignJustifyMedium As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignJustifyHigh As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignDistribute As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphAlignThaiDistribute As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biLineSpacing As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biFormatParagraphLineSpacing As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biFormatParagraphLineSpacingSingle As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphLineSpacingSesquialteral As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphLineSpacingDouble As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphLineSpacingCustomize As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphAddSpacingBefore As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphRemoveSpacingBefore As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphAddSpacingAfter As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphRemoveSpacingAfter As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphBackColor As DevExpress.Xpf.Office.UI.BarSplitButtonColorEditItem
    
    Friend WithEvents biParagraph As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biGalleryStyle As DevExpress.Xpf.RichEdit.UI.GalleryStyleItem
    
    Friend WithEvents biEditFind As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biEditReplace As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertPageBreak As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertTable As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertFloatingPicture As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertHyperlink As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertHeader As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertFooter As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertPageNumber As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertPageCount As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertTextBox As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertSymbol As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biPageLayoutMargins As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biPageLayoutNormalMargins As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutNarrowMargins As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutModerateMargins As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutWideMargins As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutPageMarginsOptions As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biPageLayoutOrientation As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biPageLayoutPortraitOrientation As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutLandscapeOrientation As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutSize As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biPageLayoutSizeList As DevExpress.Xpf.RichEdit.UI.PaperKindBarListItem
    
    Friend WithEvents biPageLayoutPagePaperOptions As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biPageLayoutColumns As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biPageLayoutOneColumn As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutTwoColumns As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutThreeColumns As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutColumnsOptions As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertBreak As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biInsertColumnBreak As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertSectionBreakNextPage As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertSectionBreakContinuous As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertSectionBreakEvenPage As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biInsertSectionBreakOddPage As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biPageLayoutLineNumbering As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biPageLayoutLineNumberingNone As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutLineNumberingContinuous As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutLineNumberingRestartNewPage As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutLineNumberingRestartNewSection As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biFormatParagraphSuppressLineNumbers As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biPageLayoutLineNumberingOptions As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biPageLayoutPageColor As DevExpress.Xpf.Office.UI.BarButtonColorEditItem
    
    Friend WithEvents biReferencesInsertTableOfContents As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesUpdateTableOfContents As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesAddParagraphsToTableOfContents As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biFormatParagraphSetBodyTextLevel As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading1Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading2Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading3Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading4Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading5Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading6Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading7Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading8Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biFormatParagraphSetHeading9Level As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesInsertCaptionPlaceholder As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biReferencesInsertFiguresCaption As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesInsertTablesCaption As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesInsertEquationsCaption As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesOfFiguresPlaceholder As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biReferencesInsertTableOfFigures As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesInsertTableOfTables As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesInsertTableOfEquations As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReferencesUpdateTableOfCaptions As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeInsertFieldPlaceholder As DevExpress.Xpf.RichEdit.UI.InsertMergeFieldsBarSubItem
    
    Friend WithEvents biMailMergeViewMergedData As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biMailMergeShowAllFieldCodes As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeShowAllFieldResults As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeFirstDataRecord As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergePreviousDataRecord As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeNextDataRecord As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeLastDataRecord As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biMailMergeSaveDocumentAs As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biViewDraft As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biViewPrintLayout As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biViewSimple As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biViewHorizontalRuler As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biViewVerticalRuler As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biViewZoomOut As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biViewZoomIn As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biCheckSpelling As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewShowLanguageForm As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewProtectDocument As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewEditPermissionRange As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewUnprotectDocument As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewNewComment As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewDeleteCommentsPlaceholder As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biReviewDeleteOneComment As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewDeleteAllCommentsShown As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewDeleteAllComments As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewPreviousComment As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewNextComment As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biReviewViewComment As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biReviewReviewers As DevExpress.Xpf.RichEdit.UI.ReviewersBarSubItem
    
    Friend WithEvents biReviewReviewingPane As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biGoToHeader As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biGoToFooter As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biHeaderFooterGoToPrevious As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biHeaderFooterGoToNext As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biHeaderFooterLinkToPrevious As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biHeaderFooterDifferentFirstPage As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biHeaderFooterDifferentOddEvenPages As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biHeaderFooterClose As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableToggleFirstRow As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biTableToggleFirstColumn As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biTableToggleLastRow As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biTableToggleLastColumn As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biTableToggleBandedRows As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biTableToggleBandedColumns As DevExpress.Xpf.Bars.BarStaticItem
    
    Friend WithEvents biGalleryTableStyle As DevExpress.Xpf.RichEdit.UI.GalleryStyleItem
    
    Friend WithEvents biTableBorderLineStyleGroup As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biTableChangeCellsBorderLineStyle As DevExpress.Xpf.Bars.BarEditItem
    
    Friend WithEvents biTableBorderLineWidthGroup As DevExpress.Xpf.Ribbon.BarButtonGroup
    
    Friend WithEvents biTableChangeCellsBorderLineWidth As DevExpress.Xpf.Bars.BarEditItem
    
    Friend WithEvents biTableChangeCellsBorderColor As DevExpress.Xpf.Office.UI.BarSplitButtonColorEditItem
    
    Friend WithEvents biTableChangeBorders As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biTableToggleBottomBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleTopBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleLeftBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleRightBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableResetAllBorders As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableToggleAllBorders As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleOutsideBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleInsideBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleInsideHorizontalBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleInsideVerticalBorder As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableChangeCellsShading As DevExpress.Xpf.Office.UI.BarSplitButtonColorEditItem
    
    Friend WithEvents biTableSelectElement As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biTableSelectCell As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableSelectColumn As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableSelectRow As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableSelect As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableToggleShowGridlines As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableProperties As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableDeleteElement As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biTableDeleteCell As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableDeleteColumn As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableDeleteRow As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableDelete As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biTableInsertRowAbove As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableInsertRowBelow As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableInsertColumnToLeft As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableInsertColumnToRight As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableInsertCells As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableMergeCells As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableSplitCells As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biTableSplit As DevExpress.Xpf.Bars.BarButtonItem
    
    Friend WithEvents biToggleTableAutoFit As DevExpress.Xpf.Bars.BarSubItem
    
    Friend WithEvents biToggleTableAutoFitContents As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biToggleTableAutoFitWindow As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents biToggleTableFixedColumnWidth As DevExpress.Xpf.Bars.BarCheckItem
    
    Friend WithEvents grpHeaderFooterToolsDesignOptions As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpHeaderFooterToolsDesignClose As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents catTableTools As DevExpress.Xpf.Ribbon.RibbonPageCategory
    
    Friend WithEvents pageTableToolsDesign As DevExpress.Xpf.Ribbon.RibbonPage
    
    Friend WithEvents grpTableToolsDesignTableStyleOptions As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsDesignTableStyles As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsDesignDrawBorders As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents pageTableToolsLayout As DevExpress.Xpf.Ribbon.RibbonPage
    
    Friend WithEvents grpTableToolsLayoutTable As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsLayoutRowsColumns As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsLayoutMerge As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsLayoutCellSize As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpTableToolsLayoutAlignment As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents catPictureTools As DevExpress.Xpf.Ribbon.RibbonPageCategory
    
    Friend WithEvents pagePictureToolsFormat As DevExpress.Xpf.Ribbon.RibbonPage
    
    Friend WithEvents grpPictureToolsFormatShapeStyles As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents grpPictureToolsFormatArrange As DevExpress.Xpf.Ribbon.RibbonPageGroup
    
    Friend WithEvents Documento As DevExpress.Xpf.RichEdit.RichEditControl
    
    Friend WithEvents btnCancelar As System.Windows.Controls.Button
    
    Friend WithEvents btnAceptar As System.Windows.Controls.Button
    
    Private _contentLoaded As Boolean
End Class
