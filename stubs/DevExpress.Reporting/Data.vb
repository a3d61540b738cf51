' Stand-in for DevExpress.Data, DevExpress.Utils.CommonDialogs, DevExpress.XtraGrid, DevExpress.XtraEditors.Repository,
' DevExpress.Office, DevExpress.XtraRichEdit and DevExpress.Compression (called members only): the enumerations and
' plain types that grid, dialog and rich-text code names, and the zip archive reader.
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

' DevExpress.Compression (called members only): a zip archive read through System.IO.Compression.
Namespace DevExpress.Compression

    ''' <summary>A zip file opened for reading; its entries are enumerated as ZipItem.</summary>
    Public Class ZipArchive
        Implements IDisposable, IEnumerable(Of ZipItem)

        Private ReadOnly archivo As System.IO.Compression.ZipArchive

        Private Sub New(archivo As System.IO.Compression.ZipArchive)
            Me.archivo = archivo
        End Sub

        Public Shared Function Read(fileName As String) As ZipArchive
            Return New ZipArchive(System.IO.Compression.ZipFile.OpenRead(fileName))
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ZipItem) Implements IEnumerable(Of ZipItem).GetEnumerator
            Return archivo.Entries.Select(Function(e) New ZipItem(e)).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            archivo.Dispose()
        End Sub
    End Class

    ''' <summary>One entry of a ZipArchive.</summary>
    Public Class ZipItem
        Private ReadOnly entrada As System.IO.Compression.ZipArchiveEntry

        Friend Sub New(entrada As System.IO.Compression.ZipArchiveEntry)
            Me.entrada = entrada
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return entrada.FullName
            End Get
        End Property

        ''' <summary>Writes the entry under path, keeping its name; an existing file is replaced.</summary>
        Public Sub Extract(path As String)
            Dim destino = System.IO.Path.Combine(path, entrada.FullName)
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(destino))
            System.IO.Compression.ZipFileExtensions.ExtractToFile(entrada, destino, True)
        End Sub
    End Class

End Namespace
