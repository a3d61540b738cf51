' Stand-in for RawPrinterHelper, the helper that sends raw printer language (ZPL) to a Windows printer as a RAW
' print job. Only the member ZalveNex calls is here. No label printer is driven: the text is not sent anywhere.
Public Class RawPrinterHelper

    ''' <summary>
    ''' Would send szString to the printer named szPrinterName as one RAW document. Here nothing is sent and the
    ''' result is False (not printed).
    ''' </summary>
    Public Shared Function SendStringToPrinter(szPrinterName As String, szString As String) As Boolean
        Return False
    End Function

End Class
