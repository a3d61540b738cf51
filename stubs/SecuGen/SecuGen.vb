' Stand-in for the SecuGen FDx SDK Pro for Windows: the members AlbeNor's SecugenHuella calls.
' EnumerateDevice finds no device, and opening one fails with ERROR_DEVICE_NOT_FOUND.
Namespace SecuGen.FDxSDKPro.Windows

    Public Enum SGFPMError
        ERROR_NONE = 0
        ERROR_DEVICE_NOT_FOUND = 55
    End Enum

    Public Enum SGFPMDeviceName
        DEV_AUTO = 255
    End Enum

    Public Enum SGFPMTemplateFormat
        ANSI378 = 256
    End Enum

    Public Class SGFPMDeviceList
        Public DevName As SGFPMDeviceName
        Public DevID As Integer
        Public DevSN As Byte()
    End Class

    Public Class SGFPMDeviceInfoParam
        Public ImageWidth As Integer
        Public ImageHeight As Integer
    End Class

    Public Class SGFingerPrintManager
        ''' <summary>
        ''' Never set, so it stays 0 after EnumerateDevice; the real SDK reports how many readers
        ''' are attached.
        ''' </summary>
        Public ReadOnly Property NumberOfDevice As Integer

        Public Function EnumerateDevice() As Integer
            Return SGFPMError.ERROR_NONE
        End Function
        Public Function GetEnumDeviceInfo(index As Integer, info As SGFPMDeviceList) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function Init(name As SGFPMDeviceName) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function OpenDevice(id As Integer) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function GetDeviceInfo(info As SGFPMDeviceInfoParam) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function SetTemplateFormat(format As SGFPMTemplateFormat) As Integer
            Return SGFPMError.ERROR_NONE
        End Function
        Public Function GetImage(buffer As Byte()) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function CreateTemplate(image As Byte(), template As Byte()) As Integer
            Return SGFPMError.ERROR_DEVICE_NOT_FOUND
        End Function
        Public Function CloseDevice() As Integer
            Return SGFPMError.ERROR_NONE
        End Function
    End Class
End Namespace
