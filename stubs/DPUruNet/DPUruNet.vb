' Stand-in for DigitalPersona's U.are.U SDK (DPUruNet): the members AlbeNor's fingerprint code calls.
' ReaderCollection.GetReaders finds no reader, so nothing here ever captures; a template (Fmd) keeps
' its bytes and goes to and from XML, and Comparison gives the worst score for different prints.
Namespace DPUruNet

    Public NotInheritable Class Constants
        Public Enum ResultCode
            DP_SUCCESS = 0
            DP_DEVICE_FAILURE = 96075788
        End Enum
        Public Enum CapturePriority
            DP_PRIORITY_COOPERATIVE = 2
            DP_PRIORITY_EXCLUSIVE = 4
        End Enum
        Public Enum LedId
            AllLeds = -1
        End Enum
        Public Enum LedCommand
            Off = 0
            [On] = 1
        End Enum
        Public Enum CaptureProcessing
            DP_IMG_PROC_DEFAULT = 0
        End Enum
        Public NotInheritable Class Formats
            Public Enum Fid
                ANSI = 1770497
            End Enum
            Public Enum Fmd
                ANSI = 1769473
            End Enum
        End Class
    End Class

    Public Class DataResult(Of T)
        Public Property Data As T
        Public Property ResultCode As Constants.ResultCode
    End Class

    Public Class CaptureResult
        Inherits DataResult(Of Fid)
    End Class

    Public Class CompareResult
        Public Property Score As Integer
        Public Property ResultCode As Constants.ResultCode
    End Class

    ''' <summary>A captured image with its views.</summary>
    Public Class Fid
        Public Property Views As New List(Of Fiv)
        Public Class Fiv
            Public Property RawImage As Byte()
            Public Property Width As Integer
            Public Property Height As Integer
        End Class
    End Class

    ''' <summary>A fingerprint template.</summary>
    Public Class Fmd
        Public ReadOnly Property Bytes As Byte()
        Public ReadOnly Property Format As Constants.Formats.Fmd
        Public ReadOnly Property Version As String

        Public Sub New(bytes As Byte(), format As Integer, version As String)
            Me.Bytes = bytes
            Me.Format = CType(format, Constants.Formats.Fmd)
            Me.Version = version
        End Sub

        Public Shared Function SerializeXml(fmd As Fmd) As String
            Return New XElement("Fid", New XElement("Bytes", Convert.ToBase64String(fmd.Bytes)),
                                New XElement("Format", CInt(fmd.Format)), New XElement("Version", fmd.Version)).ToString()
        End Function

        Public Shared Function DeserializeXml(xml As String) As Fmd
            Dim raiz = XElement.Parse(xml)
            Return New Fmd(Convert.FromBase64String(raiz.Element("Bytes").Value), CInt(raiz.Element("Format").Value), raiz.Element("Version").Value)
        End Function
    End Class

    Public Class Description
        Public Property SerialNumber As String
        Public Property Id As New DescriptionId
    End Class

    Public Class DescriptionId
        Public Property ProductId As Integer
        Public Property ProductName As String
    End Class

    Public Class Capabilities
        Public Property Resolutions As Integer() = {500}
    End Class

    Public Class Reader
        Implements IDisposable
        Public ReadOnly Property Description As New Description
        Public ReadOnly Property Capabilities As New Capabilities

        ''' <summary>
        ''' Every Reader method reports DP_DEVICE_FAILURE and Dispose does nothing, whereas the SDK
        ''' opens and drives the physical reader; GetReaders never returns a Reader here anyway.
        ''' </summary>
        Public Function Open(priority As Constants.CapturePriority) As Constants.ResultCode
            Return Constants.ResultCode.DP_DEVICE_FAILURE
        End Function
        Public Function CancelCapture() As Constants.ResultCode
            Return Constants.ResultCode.DP_DEVICE_FAILURE
        End Function
        Public Function UpdateLed(led As Constants.LedId, command As Constants.LedCommand) As Constants.ResultCode
            Return Constants.ResultCode.DP_DEVICE_FAILURE
        End Function
        Public Function Capture(format As Constants.Formats.Fid, processing As Constants.CaptureProcessing, timeout As Integer, resolution As Integer) As CaptureResult
            Return New CaptureResult With {.ResultCode = Constants.ResultCode.DP_DEVICE_FAILURE}
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The readers connected: always none here.</summary>
    Public Class ReaderCollection
        Inherits List(Of Reader)
        Public Shared Function GetReaders() As ReaderCollection
            Return New ReaderCollection
        End Function
    End Class

    Public NotInheritable Class FeatureExtraction
        ''' <summary>
        ''' This always reports DP_DEVICE_FAILURE with Data left Nothing, whatever fid holds, while
        ''' the SDK extracts a template from the captured image.
        ''' </summary>
        Public Shared Function CreateFmdFromFid(fid As Fid, format As Constants.Formats.Fmd) As DataResult(Of Fmd)
            Return New DataResult(Of Fmd) With {.ResultCode = Constants.ResultCode.DP_DEVICE_FAILURE}
        End Function
    End Class

    Public NotInheritable Class Enrollment
        ''' <summary>Joins the templates of several captures (here the first one stands for all).</summary>
        Public Shared Function CreateEnrollmentFmd(format As Constants.Formats.Fmd, fmds As IEnumerable(Of Fmd)) As DataResult(Of Fmd)
            Return New DataResult(Of Fmd) With {.Data = fmds.FirstOrDefault()}
        End Function
    End Class

    Public NotInheritable Class Comparison
        ''' <summary>Dissimilarity score: 0 for identical templates, Integer.MaxValue otherwise.</summary>
        Public Shared Function Compare(fmd1 As Fmd, view1 As Integer, fmd2 As Fmd, view2 As Integer) As CompareResult
            Dim iguales = fmd1 IsNot Nothing AndAlso fmd2 IsNot Nothing AndAlso fmd1.Bytes IsNot Nothing AndAlso fmd2.Bytes IsNot Nothing AndAlso
                          fmd1.Bytes.SequenceEqual(fmd2.Bytes)
            ' ResultCode is never set, so it stays DP_SUCCESS even when a template or its bytes is
            ' Nothing. The view indexes are ignored.
            Return New CompareResult With {.Score = If(iguales, 0, Integer.MaxValue)}
        End Function
    End Class
End Namespace
