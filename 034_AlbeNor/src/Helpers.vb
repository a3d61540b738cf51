' Shared helpers for a WPF application, grouped only by topic and called independently. The image
' helpers convert between WPF bitmaps, GDI+ bitmaps, byte arrays and Base64 strings. Other groups
' cover reflection-based copying and list filtering, date and identification-number arithmetic,
' and UI chores such as focus movement, grid export and search-control setup. The module keeps no
' state of its own; a few members read application-wide values from Parametros and
' RegistroWindows. A code from GenerarCodigo can be passed to EnviarCorreoCodigo, which mails it.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Media.Imaging
Imports DPUruNet
Imports VelraRo
Imports BelneLio
Imports DevExpress.Xpf.Grid
Imports System.Windows.Controls.Primitives
Imports DevExpress.XtraPrinting

Public Module Helpers
    ''' <summary>
    ''' Matches on each item's Tag text, not its displayed content, and selects the first match. If
    ''' no item matches, the current selection stays as it was.
    ''' </summary>
    Public Sub SelectCbx(cbx As ComboBox, value As String)
        For Each item As ComboBoxItem In cbx.Items
            If item.Tag.ToString = value Then
                cbx.SelectedItem = item
                Return
            End If
        Next
    End Sub
    Public Function toByteArray(ByVal bitmapImage As BitmapImage) As Byte()
        Dim bytes() As Byte
        ' Wraps the image as a single PNG frame, so the bytes are a complete PNG file whatever
        ' format the source was loaded from.
        Dim encoder As New PngBitmapEncoder()
        encoder.Frames.Add(BitmapFrame.Create(bitmapImage))

        Using memoryStream As New MemoryStream()
            encoder.Save(memoryStream)
            bytes = memoryStream.ToArray
        End Using

        Return bytes
    End Function
    ''' <summary>
    ''' Shallow copy only: reference-typed members of the copy still point to the same objects as
    ''' the original.
    ''' </summary>
    Public Function ToCopyOld(Of T)(obj As T) As T
        If obj Is Nothing Then
            Return Nothing
        End If

        Dim copyMethod = obj.GetType().GetMethod("MemberwiseClone", BindingFlags.Instance Or BindingFlags.NonPublic)

        Return CType(copyMethod.Invoke(obj, Nothing), T)
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToCopy(Of T)(obj As T) As T
        Return CType(CloneObject(obj), T)
    End Function

    ''' <summary>
    ''' Strings and value types are returned as they are. Lists are rebuilt item by item through a
    ''' parameterless constructor of the same list type. Other objects are first copied member by
    ''' member and then get fresh copies of their public reference-typed properties. Fields, and
    ''' properties without both a getter and a setter, keep the references made by the shallow copy.
    ''' </summary>
    Private Function CloneObject(obj As Object) As Object
        If obj Is Nothing Then
            Return Nothing
        End If

        Dim type As Type = obj.GetType()

        ' --- Tipos valor o string ---
        If type.IsValueType OrElse type Is GetType(String) OrElse type Is GetType(Decimal) OrElse type Is GetType(DateTime) Then
            Return obj
        End If

        ' --- Listas (genéricas o no) ---
        If GetType(System.Collections.IList).IsAssignableFrom(type) Then
            Dim sourceList = CType(obj, System.Collections.IList)
            Dim targetList = CType(Activator.CreateInstance(type), System.Collections.IList)

            For Each item In sourceList
                targetList.Add(CloneObject(item))
            Next

            Return targetList
        End If

        ' --- Objetos comunes: clonar recursivamente sus propiedades ---
        Dim copy = type.GetMethod("MemberwiseClone", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, Nothing)

        For Each prop In type.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            ' Indexed properties are skipped because GetValue without index arguments would fail
            ' on them.
            If prop.CanRead AndAlso prop.CanWrite AndAlso prop.GetIndexParameters.Length <= 0 Then
                Dim value = prop.GetValue(obj)
                If value IsNot Nothing Then
                    Dim propType = prop.PropertyType
                    ' Value-typed and string properties already hold correct values from the
                    ' shallow copy, so only reference-typed ones need a recursive clone.
                    If Not propType.IsValueType AndAlso propType IsNot GetType(String) Then
                        prop.SetValue(copy, CloneObject(value))
                    End If
                End If
            End If
        Next

        Return copy
    End Function
    ''' <summary>
    ''' Every word in the search text must appear in at least one of the searched properties, and
    ''' matching is a case-insensitive substring test. For example, "ana per" keeps an item whose
    ''' Nombre is "Ana" and Apellido is "Perez", but drops it if only "Ana" is found. Names in
    ''' nombresPropiedades that match no public instance property are ignored; if none match, no
    ''' item passes once there is any search text.
    ''' </summary>
    Public Function FiltrarListaDinamica(Of T)(lista As List(Of T), textoBusqueda As String, Optional nombresPropiedades As String() = Nothing) As List(Of T)
        If String.IsNullOrWhiteSpace(textoBusqueda) Then
            ' The caller gets back the same list instance, not a copy.
            Return lista ' Si no hay texto, devolvemos toda la lista
        End If

        Dim palabras As String() = textoBusqueda.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim tipo As Type = GetType(T)

        Dim propiedades As IEnumerable(Of PropertyInfo)

        If nombresPropiedades Is Nothing OrElse nombresPropiedades.Length = 0 Then
            ' Si no se especifican propiedades, buscar sobre todas las strings
            propiedades = tipo.GetProperties().Where(Function(p) p.PropertyType = GetType(String))
        Else
            ' Buscar solo sobre las propiedades especificadas
            Dim propsList As New List(Of PropertyInfo)
            For Each nombreProp In nombresPropiedades
                Dim prop = tipo.GetProperty(nombreProp, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop IsNot Nothing Then
                    propsList.Add(prop)
                End If
            Next
            propiedades = propsList
        End If

        Return lista.Where(Function(item)
                               Return palabras.All(Function(palabra)
                                                       Return propiedades.Any(Function(prop)
                                                                                  ' A property whose value is Nothing never matches,
                                                                                  ' and non-string values are compared through their
                                                                                  ' ToString text.
                                                                                  Dim valor = prop.GetValue(item)?.ToString()
                                                                                  Return valor IsNot Nothing AndAlso valor.IndexOf(palabra, StringComparison.OrdinalIgnoreCase) >= 0
                                                                              End Function)
                                                   End Function)
                           End Function).ToList()
    End Function

    ''' <summary>
    ''' With the default deleteIfExists, any existing file at the path is removed, so the returned
    ''' FileInfo refers to a path the caller can create fresh. Failures are rethrown as a plain
    ''' Exception that carries only the original message.
    ''' </summary>
    Public Function GetFileInfo(File As String, Optional deleteIfExists As Boolean = True) As FileInfo
        Try
            Dim _FileInfo As New FileInfo(File)
            If deleteIfExists AndAlso _FileInfo.Exists Then
                _FileInfo.Delete()
            End If
            Return _FileInfo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Public Function BitmapToBase64(bitmap As Bitmap) As String
        Dim ms As New IO.MemoryStream()
        bitmap.Save(ms, ImageFormat.Png)
        Return Convert.ToBase64String(ms.ToArray())
    End Function
    ''' <summary>
    ''' Scales the primary screen width by a percentage in the range (0, 100]; anything outside that
    ''' range gives 0. For example, 1366 at 33 gives 450.78, which is rounded to 451 on conversion
    ''' to Integer.
    ''' </summary>
    Public Function GetAnchoPantalla(Optional Porcentaje As Decimal = 100) As Integer
        Dim ancho As Integer = My.Computer.Screen.Bounds.Width

        If Porcentaje > 0 And Porcentaje <= 100 Then
            Return ancho * (Porcentaje / 100)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same rule as GetAnchoPantalla, applied to the primary screen height.
    ''' </summary>
    Public Function GetAltoPantalla(Optional Porcentaje As Decimal = 100) As Integer
        Dim alto As Integer = My.Computer.Screen.Bounds.Height

        If Porcentaje > 0 And Porcentaje <= 100 Then
            Return alto * (Porcentaje / 100)
        Else
            Return 0
        End If
    End Function
    Public Function BitmapSourceToBitmap(srs As BitmapSource) As System.Drawing.Bitmap
        Dim width As Integer = srs.PixelWidth
        Dim height As Integer = srs.PixelHeight
        ' Each row is padded to a multiple of 4 bytes, as GDI+ requires. For example, a width of
        ' 101 at 24 bpp gives 2424 bits, and (2424 + 31) \ 32 * 4 = 304 bytes.
        Dim stride As Integer = ((width * srs.Format.BitsPerPixel + 31) \ 32) * 4
        Dim ptr As IntPtr = IntPtr.Zero

        Try
            ' The pixels are copied into unmanaged memory because this Bitmap constructor takes a
            ' pointer to existing pixel data.
            ptr = System.Runtime.InteropServices.Marshal.AllocHGlobal(height * stride)
            srs.CopyPixels(New Int32Rect(0, 0, width, height), ptr, height * stride, stride)

            ' Only 24 bpp and 1 bpp are mapped to matching GDI+ formats; every other depth is read
            ' as 32 bpp ARGB.
            Using btm As New System.Drawing.Bitmap(width, height, stride, If(srs.Format.BitsPerPixel = 24, System.Drawing.Imaging.PixelFormat.Format24bppRgb, If(srs.Format.BitsPerPixel = 1, System.Drawing.Imaging.PixelFormat.Format1bppIndexed, System.Drawing.Imaging.PixelFormat.Format32bppArgb)), ptr)
                ' The temporary bitmap only wraps the unmanaged buffer. Copying it into a new
                ' Bitmap lets the buffer be freed in Finally while the returned image stays
                ' usable.
                Return New Bitmap(btm)
            End Using
        Finally
            If ptr <> IntPtr.Zero Then
                System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)
            End If
        End Try
    End Function
    Public Function ResizeBitmap(ByVal bm_source As Bitmap, ByVal width As Integer, ByVal height As Integer)
        Dim result As Bitmap = New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(result)
            ' Scales the whole source into the new size, drawing one pixel past the right and
            ' bottom edges.
            g.DrawImage(bm_source, 0, 0, result.Width + 1, result.Height + 1)
        End Using
        Return result
    End Function
    Public Function ImageToByte(ByVal image As System.Drawing.Image) As Byte()
        Dim imageByte As Byte()
        ' A null image gives Nothing. Otherwise the image is saved in the format it was loaded
        ' with (RawFormat), so the bytes keep that encoding.
        If Not IsNothing(image) Then
            Using stream As New MemoryStream
                image.Save(stream, image.RawFormat)
                imageByte = stream.ToArray
            End Using
            Return imageByte
        End If
        Return Nothing
    End Function
    Public Function ByteToImage(ByVal imageData As Byte()) As ImageSource
        Dim imageSource As New BitmapImage
        ' The stream is left open and set as StreamSource, so the BitmapImage decodes its pixels
        ' from it.
        Dim imageStream As New IO.MemoryStream(imageData)

        imageSource.BeginInit()
        imageSource.StreamSource = imageStream
        imageSource.EndInit()

        Return imageSource
    End Function
    Public Function ByteToImageAlt(ByVal imageData As Byte()) As System.Drawing.Image
        ' An empty array gives Nothing rather than an attempt to decode it.
        If imageData.Length > 0 Then
            ' The stream stays open for the image's lifetime, as GDI+ requires.
            Dim memoryStream As New MemoryStream(imageData)
            Return System.Drawing.Image.FromStream(memoryStream)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Makes the search control display a third party's name while its value is the identification.
    ''' The column set depends on whether the billing view, which adds an establishment column, is
    ''' requested.
    ''' </summary>
    Public Sub ConfigurarControlTercero(ByVal control As PeldenixBusq, Optional columnasFacturacion As Boolean = False)
        control.PropiedadMostrar = "NombreTercero"
        control.PropiedadValor = "Identificacion"
        control.BusquedaSobreValores = False
        control.ColumnasBusqueda = If(columnasFacturacion, GetColumnasFacturacionTercero(), GetColumnasTercero())
    End Sub

    ''' <summary>
    ''' Both column sets start with this identification column, so they share its title, type and
    ''' right alignment.
    ''' </summary>
    Private Function CrearColumnaIdentificacion() As ColumnaGrilla
        Return New ColumnaGrilla With {
            .Dato = "Identificacion",
            .Titulo = "Identificación",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Right
        }
    End Function

    Public Function GetColumnasTercero() As ListaColumnaGrilla
        Return New ListaColumnaGrilla From {
            CrearColumnaIdentificacion(),
            New ColumnaGrilla With {
                .Dato = "NombreTerceroComercial",
                .Titulo = "Nombre",
                .AutoAncho = True
            }
        }
    End Function

    Public Function GetColumnasFacturacionTercero() As ListaColumnaGrilla
        Return New ListaColumnaGrilla From {
            CrearColumnaIdentificacion(),
            New ColumnaGrilla With {
                .Dato = "Establecimiento",
                .Titulo = "Estab.",
                .TipoDato = TipoDatoGrilla.Numero,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Nombre",
                .Titulo = "Nombre",
                .AutoAncho = True
            }
        }
    End Function

    Public Function GetTagPeldenixMenu(_control As Object)
        Dim control As Control = _control
        ' When the control is hosted in a ContentPresenter directly inside a docking
        ' DocumentPanel, the panel's Tag is used instead of the control's own.
        If Not IsNothing(control.Parent) AndAlso TypeOf control.Parent Is ContentPresenter AndAlso TypeOf CType(control.Parent, ContentPresenter).Parent Is DevExpress.Xpf.Docking.DocumentPanel Then
            control = CType(control.Parent, ContentPresenter).Parent
        End If
        Return control.Tag
    End Function
    ''' <summary>
    ''' Moves keyboard focus forward, or backward when Escape is True. The key event is marked
    ''' handled only if focus actually moved, so keys at the end of the tab order still reach other
    ''' handlers.
    ''' </summary>
    Public Sub EnfocarControles(ByVal e As KeyEventArgs, Optional ByVal Escape As Boolean = False)
        Dim focusDirection As FocusNavigationDirection = FocusNavigationDirection.Next
        If Escape Then
            focusDirection = FocusNavigationDirection.Previous
        End If
        Dim request = New TraversalRequest(focusDirection)
        Dim elementWithFocus = TryCast(Keyboard.FocusedElement, UIElement)
        If elementWithFocus IsNot Nothing Then
            If elementWithFocus.MoveFocus(request) Then
                e.Handled = True
            End If
        End If
    End Sub
    Public Function ValidarTransaccion(numTransaccion As Integer) As Boolean
        ' True when at least one transaction in the global Parametros list has this number.
        Dim Transaccion = Parametros.ListaTransacciones.Where(Function(x) x.Numero = numTransaccion).ToList
        If Transaccion.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function Base64StringToBitmap(base64String As String) As Bitmap
        Dim bmpReturn As Bitmap = Nothing

        If Not String.IsNullOrWhiteSpace(base64String) Then
            ' A PNG data-URL prefix is stripped, so both raw Base64 and
            ' "data:image/png;base64,..." input are accepted. An empty or whitespace string gives
            ' Nothing.
            base64String = base64String.Replace("data:image/png;base64,", "").Trim()
            Dim byteBuffer As Byte() = Convert.FromBase64String(base64String)
            Dim memoryStream As New System.IO.MemoryStream(byteBuffer)

            memoryStream.Position = 0

            ' The stream stays open for the bitmap's lifetime, as GDI+ requires.
            bmpReturn = System.Drawing.Bitmap.FromStream(memoryStream)
            byteBuffer = Nothing
        End If

        Return bmpReturn
    End Function
    Public Function CreateBitmapSourceFromGdiBitmap(ByVal bitmap As System.Drawing.Bitmap) As BitmapSource
        If bitmap Is Nothing Then
            Return Nothing
        End If

        Dim rect As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height)

        ' Locking as 32 bpp ARGB makes GDI+ convert any source format. In memory those pixels are
        ' laid out as B, G, R, A bytes, which matches PixelFormats.Bgra32 below.
        Dim bitmapData As BitmapData = bitmap.LockBits(rect, ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Try
            ' At 32 bpp each row is exactly width * 4 bytes, so the buffer size is width * height
            ' * 4.
            Dim size As Integer = (rect.Width * rect.Height) * 4

            ' The BitmapSource must be built from Scan0 before UnlockBits in Finally releases the
            ' locked pixel memory.
            Return BitmapSource.Create(bitmap.Width, bitmap.Height, bitmap.HorizontalResolution, bitmap.VerticalResolution, PixelFormats.Bgra32, Nothing, bitmapData.Scan0, size, bitmapData.Stride)

        Finally
            bitmap.UnlockBits(bitmapData)
        End Try
    End Function
    Public Function CreateResizedImage(ByVal source As ImageSource, ByVal width As Integer, ByVal height As Integer, ByVal margin As Integer) As BitmapFrame
        ' The image is drawn inside a border of margin pixels on every side. For example, 200 x
        ' 100 with margin 10 places it in a 180 x 80 rectangle starting at (10, 10).
        Dim rect As New Rect(margin, margin, width - margin * 2, height - margin * 2)

        Dim group As New DrawingGroup()
        RenderOptions.SetBitmapScalingMode(group, BitmapScalingMode.HighQuality)
        group.Children.Add(New ImageDrawing(source, rect))

        Dim drawingVisual As New DrawingVisual()
        Using drawingContext As DrawingContext = drawingVisual.RenderOpen()
            drawingContext.DrawDrawing(group)
        End Using

        ' Rendered at 96 DPI, so the output size in pixels equals width and height.
        Dim resizedImage As New RenderTargetBitmap(width, height, 96, 96, System.Windows.Media.PixelFormats.Default)
        resizedImage.Render(drawingVisual)

        Return BitmapFrame.Create(resizedImage)
    End Function
    Function QuitarAcentos(text As String) As String
        ' FormD splits accented letters into a base letter plus combining marks, which are then
        ' dropped. For example, "Peña" becomes "Pena" and "José" becomes "Jose".
        Dim normalizedString = text.Normalize(NormalizationForm.FormD)
        Dim stringBuilder As New StringBuilder()

        For Each c As Char In normalizedString
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then
                stringBuilder.Append(c)
            End If
        Next
        ' Recomposing to FormC rejoins any remaining sequences into single characters.
        Return stringBuilder.ToString().Normalize(NormalizationForm.FormC)
    End Function
    Public Function ConvertirDireccionMediosMagneticosDIAN(direccion As String) As String
        ' CompareMethod.Text makes each replacement case-insensitive. Replacements run in order
        ' and match anywhere in the text, not only whole words. For example, "Calle 10 No. 5-20"
        ' becomes "CL 10  5-20", keeping both spaces around the removed "No.".
        direccion = Replace(direccion, "Calle", "CL", , , CompareMethod.Text)
        direccion = Replace(direccion, "CALLE", "CL", , , CompareMethod.Text)
        direccion = Replace(direccion, "CARRERA", "CR", , , CompareMethod.Text)
        direccion = Replace(direccion, "carrera", "CR", , , CompareMethod.Text)
        direccion = Replace(direccion, "Cra", "CR", , , CompareMethod.Text)
        direccion = Replace(direccion, "cra", "CR", , , CompareMethod.Text)
        direccion = Replace(direccion, "barrio", "BRR", , , CompareMethod.Text)
        ' "No." is removed before "N.", so the longer form is not left with a stray "o".
        direccion = Replace(direccion, "No.", "", , , CompareMethod.Text)
        direccion = Replace(direccion, "N.", "", , , CompareMethod.Text)
        direccion = Replace(direccion, "Numero", "", , , CompareMethod.Text)
        direccion = Replace(direccion, "apartamento", "APTO", , , CompareMethod.Text)
        direccion = Replace(direccion, "manzana", "MZ", , , CompareMethod.Text)
        Return direccion
    End Function
    ''' <summary>
    ''' Each month counts as 30 days and each year as 360; day 31 counts as day 30. Example: day 15
    ''' of month 1 to day 15 of month 3 in the same year gives 60. The result is negative when
    ''' FecFin is earlier.
    ''' </summary>
    Public Function Dias360(ByVal FecIni As Date, ByVal FecFin As Date) As Long
        Dim FecIni360 As Long
        Dim FecFin360 As Long

        ' Counting months as 30-day blocks makes month boundaries one day apart. For example, day
        ' 31 of month 1 counts as 30 + 30 = 60 and day 1 of month 2 as 60 + 1 = 61, giving a
        ' difference of 1.
        FecIni360 = Year(FecIni) * 360 + Month(FecIni) * 30 + Math.Min(Microsoft.VisualBasic.DateAndTime.Day(FecIni), 30)
        FecFin360 = Year(FecFin) * 360 + Month(FecFin) * 30 + Math.Min(Microsoft.VisualBasic.DateAndTime.Day(FecFin), 30)

        Dias360 = FecFin360 - FecIni360
    End Function
    ''' <summary>
    ''' Computes a modulo-11 check digit by weighting the number's digits from the rightmost one
    ''' outward with the factors below. For example, Nit 12 gives 2*3 + 1*7 = 13, 13 mod 11 = 2, and
    ''' 11 - 2 = 9. Remainders 0 and 1 are returned as they are.
    ''' </summary>
    Public Function CalculoDigitoVerificacion(ByVal Nit As Long) As Integer
        Dim Pos As Byte
        Dim DigVer = New List(Of DatosCalculoDigito)()

        ' Sixteen entries are created so positions 1 to 15 can be indexed directly; entry 0 is
        ' never used.
        For i = 1 To 16
            DigVer.Add(New DatosCalculoDigito())
        Next

        DigVer(1).Factor = 3
        DigVer(2).Factor = 7
        DigVer(3).Factor = 13
        DigVer(4).Factor = 17
        DigVer(5).Factor = 19
        DigVer(6).Factor = 23
        DigVer(7).Factor = 29
        DigVer(8).Factor = 37
        DigVer(9).Factor = 41
        DigVer(10).Factor = 43
        DigVer(11).Factor = 47
        DigVer(12).Factor = 53
        DigVer(13).Factor = 59
        DigVer(14).Factor = 67
        DigVer(15).Factor = 71

        Dim Cadena As String = Trim(Format(Nit, "0"))
        Dim Longi As Byte = Len(Cadena)
        If Longi > 15 Then
            Longi = 15 ' se determina para que solo tome los 15 primeros digitos del nit y desechar lo demas.
        End If

        For Pos = 1 To Longi
            ' Pos 1 reads the last character of Cadena, Pos 2 the one before it, and so on, so
            ' factor 3 always weights the rightmost digit.
            DigVer(Pos).DigitoNit = Mid(Cadena, Longi - Pos + 1, 1)
        Next Pos
        ' Positions beyond the number's length get digit 0, so their factors add nothing to the
        ' sum.
        For Pos = Longi + 1 To 15
            DigVer(Pos).DigitoNit = 0
        Next Pos
        Dim Acumulador As Decimal
        For Pos = 1 To 15
            Acumulador = Acumulador + CType(DigVer(Pos).DigitoNit * DigVer(Pos).Factor, Decimal)
        Next Pos
        Dim Residuo As Decimal
        Dim res As Decimal
        ' Int(Acumulador / 11) * 11 is the largest multiple of 11 not above the sum, so res is the
        ' remainder.
        Residuo = Int(Acumulador / 11) * 11
        res = Acumulador - Residuo
        If res = 0 Or res = 1 Then
            CalculoDigitoVerificacion = CByte(Math.Abs(res))
        Else
            ' Acumulador - Residuo - 11 is the remainder minus 11, which is negative for
            ' remainders 2 to 10; its absolute value gives 11 - remainder.
            CalculoDigitoVerificacion = CByte(Math.Abs(Acumulador - Residuo - 11))
        End If
    End Function
    Public Function PrimerDiaDelMes(ByVal dtmFecha As Date) As Date
        Dim dtmNew As Date

        dtmNew = DateSerial(Year(dtmFecha), Month(dtmFecha), 1)

        Return dtmNew
    End Function
    Public Function UltimoDiaDelMes(ByVal dtmFecha As Date) As Date
        Dim dtmNew As Date

        ' Day 0 of the next month is the last day of the given month. For December, month 13 rolls
        ' over into January of the next year, so the result is day 31.
        dtmNew = DateSerial(Year(dtmFecha), Month(dtmFecha) + 1, 0)

        Return dtmNew
    End Function
    ''' <summary>
    ''' Returns 31 for months 1, 3, 5, 7, 8, 10, 12 and also for 0, and 30 for 4, 6, 9 and 11. For
    ''' February, years divisible by 4 give 29, other non-zero years give 28, and year 0 gives 0.
    ''' </summary>
    Public Function DiasMes(Mes As Integer, Año As Integer) As Integer
        'Para febrero se comprubea si es bisiesto
        Try
            Select Case Mes
                Case 0, 1, 3, 5, 7, 8, 10, 12
                    Return 31
                Case 4, 6, 9, 11
                    Return 30
                Case 2
                    If Año <> 0 Then
                        If (Año Mod 4) <> 0 Then
                            Return 28
                        Else
                            Return 29
                        End If
                    End If
            End Select
        Catch ex As Exception
        End Try
        ' DiasMes is the function's own return variable, still 0 here, so any case not handled
        ' above returns 0.
        Return DiasMes
    End Function
    Public Sub ExportarExcelGridView(vista As TableView, Optional NombreArchivo As String = "", Optional opciones As XlsxExportOptions = Nothing)

        Dim saveFileDialog As New Microsoft.Win32.SaveFileDialog With {.Filter = "Excel (*.xlsx)|*.xlsx",
                                              .Title = "Ruta para exportar",
                                              .FileName = If(String.IsNullOrEmpty(NombreArchivo), "NombreArchivoExcell", NombreArchivo)}
        ' Cancelling the dialog ends the export without touching any file.
        If Not saveFileDialog.ShowDialog().GetValueOrDefault() Then
            Return
        End If

        Try
            If saveFileDialog.FileName <> "" Then
                Dim exportFilePath As String = saveFileDialog.FileName
                vista.ExportToXlsx(exportFilePath, opciones)
                If System.IO.File.Exists(exportFilePath) Then
                    ' Opens the exported file with whatever program the system has registered for
                    ' .xlsx.
                    System.Diagnostics.Process.Start(exportFilePath)
                End If
            End If
        Catch ex As Exception
            ' Export and launch errors are shown to the user instead of being thrown to the
            ' caller.
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Public Function DetectarTipoDocumentoCompleto(documento As String) As (CodigoTipoDocumento As String, Descripcion As String, DocumentoLimpio As String)
        ' After dots, spaces and any "-check digit" suffix are removed, a 9-digit number is code
        ' "31" and any other 7 to 10 digit number is code "13". For example, "900.123.456-7"
        ' becomes "900123456" and is classified as code "31". A 9-digit value can never reach the
        ' second branch.
        documento = documento.Trim().Replace(".", "").Replace(" ", "")
        documento = ExcluirDv(documento)
        If IsNumeric(documento) AndAlso documento.Length = 9 Then
            Return ("31", "NIT", documento)
        ElseIf IsNumeric(documento) AndAlso documento.Length >= 7 AndAlso documento.Length <= 10 Then
            Return ("13", "Cédula de Ciudadanía", documento)
        Else
            Return ("00", "Tipo Desconocido", documento)
        End If
    End Function
    Function ExcluirDv(documento As String) As String
        ' Split always returns at least one element, so partes(0) is the text before the first
        ' hyphen; "-123" gives an empty string.
        If documento.Contains("-") Then
            Dim partes = documento.Split("-"c)
            If partes.Length > 0 Then
                Return partes(0)
            End If
        End If
        Return documento
    End Function
    ''' <summary>
    ''' Leading words are read as given names and later words as surnames, although the tuple lists
    ''' surnames first. For example, "A B C D E" gives nombre1 "A", nombre2 "B", apellido1 "C" and
    ''' apellido2 "D E". Residuo is always empty.
    ''' </summary>
    Public Function SepararNombreCompleto(nombreCompleto As String, esPersonaJuridica As Boolean) As (PrimerApellido As String, SegundoApellido As String, PrimerNombre As String, SegundoNombre As String, Residuo As String)
        Dim partes = nombreCompleto.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

        Dim apellido1 As String = ""
        Dim apellido2 As String = ""
        Dim nombre1 As String = ""
        Dim nombre2 As String = ""

        Select Case partes.Length
            Case 2
                nombre1 = partes(0)
                apellido1 = partes(1)

            Case 3
                nombre1 = partes(0)
                nombre2 = partes(1)
                apellido1 = partes(2)

            Case Is >= 4
                nombre1 = partes(0)
                nombre2 = partes(1)
                apellido1 = partes(2)
                apellido2 = String.Join(" ", partes.Skip(3))

            Case Else
                ' With zero or one word, the whole original text, untrimmed, goes into the first
                ' surname.
                apellido1 = nombreCompleto

        End Select

        Return (apellido1, apellido2, nombre1, nombre2, "")
    End Function
    Public Function GenerarCodigo() As Integer
        Dim bytes(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        ' The random UInt32 mod 899999 falls between 0 and 899998, so the code is always six
        ' digits, from 100000 to 999998.
        Return CInt(100000 + (BitConverter.ToUInt32(bytes, 0) Mod 899999UI))
    End Function
    Public Function ObtenerImpresoras() As List(Of String)
        Dim impresoras As New List(Of String)

        For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            impresoras.Add(printerName)
        Next

        Return impresoras
    End Function
    Public Function ValidarResolucionActual(resolucion As Integer, Optional mensaje As String = Nothing) As Boolean
        ' Uses the screen that contains the main window, not the primary screen, and compares only
        ' its height in pixels.
        Dim pantalla As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromHandle(New System.Windows.Interop.WindowInteropHelper(Parametros.PantallaPrincipal).Handle)
        Dim alto As Integer = pantalla.Bounds.Height
        If Not String.IsNullOrWhiteSpace(mensaje) Then
            ' The notification is shown whenever a message is given, whether or not the height
            ' check passes.
            PeldenixNotificacion.Mostrar(mensaje, "Notificacion de PELDENIX", 30, Nothing, Nothing, TipoNotificacion.NoAplica, Nothing, False)
        End If
        Return alto >= resolucion
    End Function
    Public Function UsarAnimaciones() As Boolean
        Return RegistroWindows.Inicio.UsarAnimaciones
    End Function
    ''' <summary>
    ''' Reads a packed application resource completely into memory and returns it as Base64; both
    ''' streams are disposed by the Using block.
    ''' </summary>
    Public Function ObtenerBase64Recurso(uri As Uri) As String
        Dim resource = Application.GetResourceStream(uri)
        Dim bytes As Byte()
        Using resourceStream As Stream = resource.Stream, ms As New MemoryStream()
            resourceStream.CopyTo(ms)
            bytes = ms.ToArray()
        End Using
        Return Convert.ToBase64String(bytes)
    End Function
    ''' <summary>
    ''' Each entry becomes " - entry" followed by a line break; an empty list gives an empty string.
    ''' </summary>
    Function MostrarListaErrores(lista As List(Of String)) As String

        Dim mensajeFinal As String = ""
        For Each item As String In lista
            mensajeFinal &= " - " & item & vbCrLf
        Next
        Return mensajeFinal
    End Function
    ''' <summary>
    ''' Only the three Peldenix input controls have an error flag; any other control is left
    ''' unchanged.
    ''' </summary>
    Public Sub MarcarError(control As Control)
        If TypeOf control Is PeldenixTexto Then
            CType(control, PeldenixTexto).TieneErrorControl = True
        ElseIf TypeOf control Is PeldenixBusq Then
            CType(control, PeldenixBusq).TieneErrorControl = True
        ElseIf TypeOf control Is PeldenixRichTextBox Then
            CType(control, PeldenixRichTextBox).TieneErrorControl = True
        End If
    End Sub

    Public Function RtfATextoPlano(rtf As String) As String

        If String.IsNullOrWhiteSpace(rtf) Then
            Return ""
        End If


        ' Text that does not start with an RTF header is treated as plain text and only flattened.
        If Not rtf.TrimStart().StartsWith("{\rtf") Then
            Return AplanarTextoPlano(rtf)
        End If

        Try
            ' The RTF is loaded into an in-memory WPF RichTextBox document so its TextRange can
            ' extract the plain text.
            Dim rtb As New Controls.RichTextBox()
            Dim tr As New Documents.TextRange(rtb.Document.ContentStart, rtb.Document.ContentEnd)

            Using ms As New IO.MemoryStream(Encoding.UTF8.GetBytes(rtf))
                tr.Load(ms, DataFormats.Rtf)
            End Using

            Return AplanarTextoPlano(tr.Text)

        Catch ex As Exception
            ' If the RTF cannot be parsed, the original string is returned unchanged and not
            ' flattened.
            Return rtf
        End Try

    End Function

    Private Function AplanarTextoPlano(s As String) As String

        If String.IsNullOrEmpty(s) Then Return ""


        ' CRLF is replaced before lone CR and LF, so each Windows line break becomes one space and
        ' not two.
        Dim txt As String = s.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")


        ' A single Replace pass can leave double spaces behind, for example three spaces become
        ' two, so it repeats until none remain.
        Do While txt.Contains("  ")
            txt = txt.Replace("  ", " ")
        Loop

        Return txt.Trim()

    End Function
    ''' <summary>
    ''' The short delay runs on the thread pool. When called from the UI thread, the rest continues
    ''' there, giving pending layout a chance to finish before focus is set. Being Async Sub,
    ''' callers cannot await it.
    ''' </summary>
    Public Async Sub EnfocarControlAsync(control As UIElement)
        Await Task.Run(Sub() Threading.Thread.Sleep(100))
        ' Focusable is forced on before both Focus and Keyboard.Focus are called.
        If control IsNot Nothing Then
            control.Focusable = True
            control.Focus()
            Keyboard.Focus(control)
        End If
    End Sub
    Public Async Function EnviarCorreoCodigo(codigoVerficia As Integer, asunto As String) As Task(Of ApiResponse)
        ' The code is placed in an inline-styled HTML body so it shows as a highlighted block in
        ' the email.
        Dim contenido As String = $"
             <div style='max-width: 600px; margin: 20px auto; padding: 20px; background-color: #f8f9fa; border: 1px solid #dee2e6; border-radius: 8px; font-family: Arial, sans-serif;'>
                 <div style='color: #0d6efd; font-size: 18px; margin-bottom: 15px;'>
                     Código de Verificación
                 </div>
                 <div style='background-color: #e9ecef; padding: 10px 15px; border-radius: 4px; font-size: 24px; font-weight: bold; color: #212529; letter-spacing: 2px; text-align: center; margin: 10px 0;'>
                     {codigoVerficia}
                 </div>
                 <div style='color: #6c757d; font-size: 14px; margin-top: 15px;'>
                     Este código es necesario para ejecutar la acción solicitada.
                 </div>
             </div>"

        ' Crear el objeto EmailCorreo
        Dim correo = New EmailCorreo With {
                .CorreoDestino = "verificacion1@correo.example, verificacion2@correo.example",
                .Asunto = asunto,
                .Contenido = contenido
             }

        ' The send call runs on the thread pool so the caller's thread is not blocked, and its
        ' ApiResponse is returned as is.
        Dim JsonResponse As ApiResponse = Await Task.Run(Function() ApiGeneral.EnviarCorreo(correo))
        Return JsonResponse
    End Function
End Module
