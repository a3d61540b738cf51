' Gathers fingerprint readers from the SecuGen and DigitalPersona SDKs into one list of
' DispositivoHuella objects and runs captures on them. Each DispositivoHuella keeps the vendor's
' reader object in ObjetoLector, and its Marca decides which vendor class handles CapturarHuella
' and GetImagenHuella. A capture stores the raw reading in LecturaHuella and the extracted
' template in Feature. GetImagenHuella can therefore only return an image after a capture on the
' same object has filled LecturaHuella. DigitalPersonaHuella opens, uses and disposes the reader
' within each capture call.
Imports DPUruNet
Imports SecuGen.FDxSDKPro.Windows
''' <summary>
''' Clase controladora del lector de huella
''' </summary>
Public Class ControladorHuella

    ''' <summary>
    ''' Lista de dispositivos de huella, conectados al sistema
    ''' </summary>
    Public Shared Function GetListaDispositivos() As List(Of DispositivoHuella)

        Dim ListaDevice As New List(Of DispositivoHuella)
        Dim ListaSecugen As List(Of DispositivoHuella)
        Dim DevicesDigitalPersona As List(Of DispositivoHuella)

        ' SecuGen readers come first in the combined list, followed by DigitalPersona ones. An
        ' exception from either enumeration is not caught here and reaches the caller.
        ListaSecugen = SecugenHuella.GetDevicesSecugen()
        ListaDevice.AddRange(ListaSecugen)
        DevicesDigitalPersona = DigitalPersonaHuella.GetDevicesDigitalPersona()
        ListaDevice.AddRange(DevicesDigitalPersona)
        Return ListaDevice

    End Function
End Class
''' <summary>
''' Vendor-neutral wrapper for one reader. Marca selects the SDK, ObjetoLector holds the SDK reader,
''' and LecturaHuella, Feature and ErrorLector carry the outcome of the latest capture.
''' </summary>
Public Class DispositivoHuella

    Public Property Id As String
    Public Property Serial As String
    Public Property Nombre As String
    Public Property Marca As MarcaDispositivoHuella
    Public Property ObjetoLector As Object
    Public Property LecturaHuella As Object
    Public Property Feature As Object
    Public Property ErrorLector As String
    Public Property Width As Integer
    Public Property Height As Integer

    Public Function CapturarHuella() As Boolean
        Dim ResCaptura As Boolean = False
        ' The previous reading and template are cleared first, so a failed or empty capture leaves
        ' both as Nothing instead of keeping stale data.
        LecturaHuella = Nothing
        Feature = Nothing
        Try

            ' A Marca other than these two cases leaves ResCaptura False without touching the
            ' reader.
            Select Case Marca
                Case MarcaDispositivoHuella.DigitalPersona

                    ResCaptura = DigitalPersonaHuella.CapturarHuella(Me)

                Case MarcaDispositivoHuella.SecuGen

                    ResCaptura = SecugenHuella.CapturarHuella(Me)

            End Select
        Catch ex As Exception
            ' SDK exceptions become a False result, with the message kept in ErrorLector for
            ' display.
            ResCaptura = False
            ErrorLector = "Error en el lector, " & ex.Message
        End Try

        Return ResCaptura
    End Function
    Function GetImagenHuella() As System.Drawing.Bitmap

        Dim BmpImageHuella As System.Drawing.Bitmap = Nothing

        Select Case Marca

            Case MarcaDispositivoHuella.DigitalPersona

                ' DigitalPersona readings carry their own width and height, while the SecuGen
                ' branch relies on the device's Width and Height properties.
                Dim ImagenHuella As DPUruNet.Fid.Fiv = LecturaHuella
                If Not IsNothing(ImagenHuella) Then
                    BmpImageHuella = DigitalPersonaHuella.CreateBitmap(ImagenHuella.RawImage, ImagenHuella.Width, ImagenHuella.Height)
                End If

            Case MarcaDispositivoHuella.SecuGen
                If Not IsNothing(LecturaHuella) Then
                    BmpImageHuella = SecugenHuella.CreateBitmap(LecturaHuella, Width, Height)
                End If
        End Select

        Return BmpImageHuella
    End Function
End Class
Public Class DigitalPersonaHuella

    ''' <summary>
    ''' Lista de dispositivos de huellas conectadods al sistem DigitalPersona
    ''' </summary>
    Public Shared Function GetDevicesDigitalPersona() As List(Of DispositivoHuella)
        Dim Devices As New List(Of DispositivoHuella)
        ' Only Serial, Marca, Id, Nombre and ObjetoLector are filled here. The Reader stored in
        ' ObjetoLector is the object that CapturarHuella later opens and disposes.
        Dim readers As ReaderCollection = ReaderCollection.GetReaders()
        For Each reader In readers
            Dim device As New DispositivoHuella()
            device.Serial = reader.Description.SerialNumber
            device.Marca = MarcaDispositivoHuella.DigitalPersona
            device.Id = reader.Description.Id.ProductId
            device.Nombre = reader.Description.Id.ProductName
            device.ObjetoLector = reader
            Devices.Add(device)
        Next
        Return Devices
    End Function

    ''' <summary>
    ''' Función que captura la huella
    ''' </summary>
    ''' <returns>Retorna True si se capturo la huella y la guardo en DeviceHuella.LecturaHuella</returns>
    Public Shared Function CapturarHuella(DeviceHuella As DispositivoHuella) As Boolean

        Dim Reader As Reader = DeviceHuella.ObjetoLector
        Dim captureResult As DPUruNet.CaptureResult = Nothing
        ' Exclusive priority keeps other clients off the reader during the capture, and
        ' CancelCapture then drops any capture still pending on it.
        Reader.Open(Constants.CapturePriority.DP_PRIORITY_EXCLUSIVE)
        ' The capture waits up to 5000 ms for a finger, produces an ANSI image, and uses the first
        ' resolution the reader reports.
        Try
            Reader.CancelCapture()

            'Encendemos los Led del dispositivo.
            Reader.UpdateLed(Constants.LedId.AllLeds, Constants.LedCommand.On)

            'Esperaremos por la captura de la huella.
            captureResult = _
                Reader.Capture(Constants.Formats.Fid.ANSI, Constants.CaptureProcessing.DP_IMG_PROC_DEFAULT, 5000, Reader.Capabilities.Resolutions(0))
        Finally
            ' The nested Try makes sure Dispose runs even if switching the LEDs off or cancelling
            ' throws.
            Try
                'Apagar los Led
                Reader.UpdateLed(Constants.LedId.AllLeds, Constants.LedCommand.Off)

                'Liberamos el Reader
                Reader.CancelCapture()
            Finally
                Reader.Dispose()
            End Try
        End Try
        ' Only a DP_SUCCESS result fills the device. If several views come back, the last one
        ' stays in LecturaHuella, and Feature is the ANSI template built from the whole capture.
        If captureResult.ResultCode = Constants.ResultCode.DP_SUCCESS Then
            Dim DataFMD = DPUruNet.FeatureExtraction.CreateFmdFromFid(captureResult.Data, Constants.Formats.Fmd.ANSI)
            For Each huella In captureResult.Data.Views
                DeviceHuella.LecturaHuella = huella
                DeviceHuella.Feature = DataFMD
            Next
        End If


        ' True only reports that the capture call finished without an exception. Callers must
        ' check LecturaHuella to know whether a fingerprint was actually read.
        Return True
    End Function

    ''' <summary>
    ''' Crear el Bitmap con los datos capturados
    ''' </summary>
    ''' <param name="imgData">Bytes capturados</param>
    Public Shared Function CreateBitmap(imgData As Byte(), m_ImageWidth As Integer, m_ImageHeight As Integer) As System.Drawing.Bitmap
        ' The buffer is read as one grey byte per pixel, row by row, so pixel (x, y) is imgData(y
        ' * width + x). For example, with width 100, pixel (3, 2) is byte 203.
        Dim result As System.Drawing.Bitmap = New System.Drawing.Bitmap(m_ImageWidth, m_ImageHeight)
        Dim c As Integer
        For x As Integer = 0 To result.Width - 1
            For y As Integer = 0 To result.Height - 1
                c = imgData(y * m_ImageWidth + x)

                ' This step raises contrast: values above 210 become white, values below 180
                ' become black, and 180 to 210 stay unchanged. For example, 220 gives 255, 150
                ' gives 0 and 200 stays 200.
                If c > 210 Then
                    c = 255

                ElseIf c < 180 Then
                    c = 0
                End If

                result.SetPixel(x, y, System.Drawing.Color.FromArgb(c, c, c))
            Next
        Next
        ' Each call overwrites imagenHuella.bmp in the user's temp folder with the latest image.
        result.Save(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "imagenHuella.bmp"))
        Return result
    End Function
End Class
