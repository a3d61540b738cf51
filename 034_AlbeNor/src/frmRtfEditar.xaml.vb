' Lets the user edit an RTF template in a DevExpress rich text control, inserting bracketed
' placeholder codes from a dropdown, a full-page watermark image and page margins. On load the
' caller-supplied RTF is applied first, then the rulers are hidden, the watermark is drawn and the
' margins are set. The watermark lives in the first section's header, so drawing or removing it
' wipes any other header content. Accept strips the watermark and hands the RTF to
' PeldenixVentana.Cerrar; Cancel hands back Nothing.
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.Xpf.Bars

Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by the caller before the control loads; Accept returns the edited text through Cerrar
    ''' rather than writing it back here.
    ''' </summary>
    Public Property TextoRTF As String
    Public Property MarcaAgua As System.Drawing.Image
    ''' <summary>
    ''' Comma-separated left,top,right,bottom, e.g. "100,80,100,80" gives Left=100, Top=80,
    ''' Right=100, Bottom=80.
    ''' </summary>
    Public Property Margenes As String

#Region "Campos Personalizados"

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'Carga los codigos disponibles
        Dim codigos = GetCodigos("COTIZACION")
        ' Each key is the token written into the text and each value is the menu caption; the
        ' whole pair goes into Tag so the click handler can get the key back.
        For Each codigo As KeyValuePair(Of String, String) In codigos
            Dim btn As New BarButtonItem
            btn.Content = codigo.Value
            btn.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Action_ShowScript.png", UriKind.Relative))
            btnCampos.Items.Add(btn)
            AddHandler btn.ItemClick, AddressOf BarButtonItem_ItemClick
            btn.Tag = codigo
        Next

        'Carga el writer con el texto
        If String.IsNullOrEmpty(TextoRTF) = False Then
            ' Done before the watermark and margins, because loading RtfText replaces the
            ' document, headers and section settings included.
            Documento.RtfText = TextoRTF
        End If

        'Desactivar las reglas
        Documento.HorizontalRulerOptions.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Documento.VerticalRulerOptions.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden

        'Carga la Marca de Agua
        Try
            ' A failing image is ignored so the editor still opens without a watermark.
            If IsNothing(MarcaAgua) = False Then
                SetImageWatermark(Documento, MarcaAgua)
            End If
        Catch ex As Exception
            'No carga la imagen de marca de agua
        End Try

        ' Runs last so the margins apply to the section created by the loaded RTF.
        AjustarMargenes()
    End Sub

    Private Sub AjustarMargenes()
        Try
            ' Every part is converted before any margin is assigned, so a Nothing string, fewer
            ' than four parts or a non-numeric part is caught and leaves all margins as they were.
            Dim imargenes = Margenes.Split(","c)
            Dim mizq As Integer = imargenes(0)
            Dim msup As Integer = imargenes(1)
            Dim mder As Integer = imargenes(2)
            Dim minf As Integer = imargenes(3)
            Documento.Document.Sections(0).Margins.Left = mizq
            Documento.Document.Sections(0).Margins.Top = msup
            Documento.Document.Sections(0).Margins.Right = mder
            Documento.Document.Sections(0).Margins.Bottom = minf
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the first section's header and inserts the picture at (2,2), sized to the page minus
    ''' 8 in each direction, so it nearly covers the page; errors are swallowed.
    ''' </summary>
    Public Shared Sub SetImageWatermark(ByVal richEditControl As RichEditControl, ByVal image As System.Drawing.Image)
        Try
            Dim section As Section = richEditControl.Document.Sections(0)
            Dim header As SubDocument = section.BeginUpdateHeader()
            header.Delete(header.Range)

            Dim shape As Shape = header.Shapes.InsertPicture(header.Range.Start, image)
            shape.Offset = New PointF(2, 2) 'desplazamiento
            shape.Height = section.Page.Height - 8
            shape.Width = section.Page.Width - 8
            section.EndUpdateHeader(header)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the entire header range, not only the picture.
    ''' </summary>
    Public Shared Sub RemoveImageWatermark(ByVal richEditControl As RichEditControl)
        Try
            Dim section As Section = richEditControl.Document.Sections(0)
            Dim header As SubDocument = section.BeginUpdateHeader()
            header.Delete(header.Range)
            section.EndUpdateHeader(header)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a red 32-point text box in the header, rotated -45 degrees and centred on the page;
    ''' unlike the image methods it has no Try, so errors reach the caller.
    ''' </summary>
    Public Shared Sub SetTextWatermark(ByVal richEditControl As RichEditControl, ByVal text As String)
        Dim section As Section = richEditControl.Document.Sections(0)
        Dim header As SubDocument = section.BeginUpdateHeader()
        header.Delete(header.Range)

        Dim shape As Shape = header.Shapes.InsertTextBox(header.Range.Start)
        shape.ShapeFormat.TextBox.Document.AppendText(text)
        Dim properties As CharacterProperties = shape.ShapeFormat.TextBox.Document.BeginUpdateCharacters(shape.ShapeFormat.TextBox.Document.Range)
        properties.FontName = "Comic Sans MS"
        properties.FontSize = 32.0F
        properties.ForeColor = Color.Red
        Dim font As Font = New Font(properties.FontName, properties.FontSize.Value)
        shape.ShapeFormat.TextBox.Document.EndUpdateCharacters(properties)
        shape.RotationAngle = -45
        ' The text is measured in pixels with a GDI font and converted to document units with the
        ' control's DPI so the box fits the text.
        Dim textSize As System.Drawing.Size = Forms.TextRenderer.MeasureText(text, font)
        font.Dispose()
        shape.Size = New SizeF(DevExpress.Office.Utils.Units.PixelsToDocumentsF(textSize.Width, richEditControl.DpiX), DevExpress.Office.Utils.Units.PixelsToDocumentsF(textSize.Height, richEditControl.DpiY))
        shape.ShapeFormat.TextBox.HeightRule = TextBoxSizeRule.Auto
        ' Centres the box: with page width 12240 and box width 4000, X = 6120 - 2000 = 4120.
        shape.Offset = New PointF((section.Page.Width / 2) - (shape.Size.Width / 2), (section.Page.Height / 2) - (shape.Size.Height / 2))
        section.EndUpdateHeader(header)
    End Sub

    ''' <summary>
    ''' Only "COTIZACION" has codes; "CUENTACOBRO" and any other type return an empty dictionary,
    ''' which leaves the fields menu empty.
    ''' </summary>
    Public Function GetCodigos(tipo As String) As Dictionary(Of String, String)
        'Devuelve los codigos disponibles para cada formato
        Dim codigos As New Dictionary(Of String, String)
        Select Case tipo
            Case "COTIZACION"
                codigos.Add("[TerceroDocumento]", "Doc. Tercero")
                codigos.Add("[TerceroNombre]", "Nombre Tercero")
                codigos.Add("[TerceroDireccion]", "Dirección Tercero")
                codigos.Add("[TerceroTelefonos]", "Telefonos Tercero")

                codigos.Add("[CotizacionFecha]", "Fecha Cotización")
                codigos.Add("[CotizacionFechaLetras]", "Fecha Cotización en Letras")
                codigos.Add("[CotizacionComprobante]", "Tipo Cotización")
                codigos.Add("[CotizacionNumero]", "Numero de Cotización")
                codigos.Add("[CotizacionAsunto]", "Asunto de la Cotización")
                codigos.Add("[CotizacionComentario]", "Comentario de la Cotización")

                codigos.Add("[OficinaNumero]", "Codigo Oficina")
                codigos.Add("[OficinaNombre]", "Nombre Oficina")
                codigos.Add("[OficinaCiudad]", "Ciudad Oficina")
                codigos.Add("[OficinaDireccion]", "Direccion Oficina")
                codigos.Add("[OficinaTelefonos]", "Telefonos Oficina")

                codigos.Add("[EmpresaNit]", "Nit Empresa")
                codigos.Add("[EmpresaNombre]", "Nombre Empresa")
                codigos.Add("[EmpresaCiudad]", "Ciudad Empresa")
                codigos.Add("[EmpresaDireccion]", "Direccion Empresa")
                codigos.Add("[EmpresaTelefonos]", "Telefonos Empresa")

                codigos.Add("[ProductosLista]", "Lista Productos")
                codigos.Add("[ProductosDescuento]", "Descuento Productos")
                codigos.Add("[ProductosSubtotal]", "Subtotal Productos")
                codigos.Add("[ProductosImpuestos]", "Impuestos Productos")
                codigos.Add("[ProductosTotal]", "Total Productos")
            Case "CUENTACOBRO"

        End Select
        Return codigos
    End Function

    Private Sub BarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        ' Tag holds the pair set in UserControl_Loaded; only its key is inserted, not the caption.
        Dim codigo = CType(DirectCast(sender, BarButtonItem).Tag, KeyValuePair(Of String, String))
        Dim p1 As DocumentPosition = Documento.Document.CaretPosition
        ' The update is opened on the caret's own sub-document, so the token lands wherever the
        ' caret is (body, header or text box).
        Dim s1 As SubDocument = p1.BeginUpdateDocument
        s1.InsertText(p1, codigo.Key)
        p1.EndUpdateDocument(s1)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' Removed before RtfText is read so the returned RTF carries no watermark or header;
        ' MarcaAgua still holds the image.
        RemoveImageWatermark(Documento)
        PeldenixVentana.Cerrar(Documento.RtfText, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing tells the caller the edit was cancelled.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnMarcaAgua_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim d As New Forms.OpenFileDialog
        d.Filter = "Imagenes|*.jpg;*.png;*.jpeg;"
        d.Multiselect = False
        If d.ShowDialog = Forms.DialogResult.OK Then
            MarcaAgua = System.Drawing.Image.FromFile(d.FileName)
            ' Stored in MarcaAgua as well as drawn, so Accept can strip it from the text while
            ' keeping the image.
            SetImageWatermark(Documento, MarcaAgua)
        End If
    End Sub

    Private Sub BtnMargenes_ItemClick(sender As Object, e As ItemClickEventArgs)
        ' The current margins string is the dialog's starting value; a Nothing result leaves the
        ' margins unchanged.
        Dim m = PeldenixVentana.Mostrar(New ctrlMargenes With {.Margenes = Margenes}, "Editar Margenes", Me, 400, 400, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If IsNothing(m) = False Then
            Margenes = m
            AjustarMargenes()
        End If
    End Sub

    Private Sub BtnQuitarMarcaAgua_ItemClick(sender As Object, e As ItemClickEventArgs)
        ' Clears both the stored image and the header so neither carries the watermark on.
        MarcaAgua = Nothing
        RemoveImageWatermark(Documento)
    End Sub

#End Region

End Class
