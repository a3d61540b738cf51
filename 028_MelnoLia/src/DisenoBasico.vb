Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds the plain layouts of the reports whose designed layout is not in the repository: a
''' report header with the given controls one under the other, a page header with one title per
''' field, a detail band with one label bound to each field, and a page footer with the given
''' controls side by side. Sizes are in hundredths of an inch on a Letter page, so the 650 units
''' between the default margins are shared equally by the controls of a row.
''' </summary>
Friend Module DisenoBasico

    Private Const AnchoUtil As Single = 650.0F
    Private Const AltoLinea As Single = 20.0F

    ''' <summary>A label with the given name and text.</summary>
    Friend Function Etiqueta(nombre As String, Optional texto As String = "") As XRLabel
        Return New XRLabel With {.Name = nombre, .Text = texto, .SizeF = New SizeF(AnchoUtil / 3, AltoLinea)}
    End Function

    ''' <summary>A subreport as wide as the page area.</summary>
    Friend Function Subreporte(nombre As String) As XRSubreport
        Return New XRSubreport With {.Name = nombre, .SizeF = New SizeF(AnchoUtil, 60.0F)}
    End Function

    ''' <summary>A label named "lb" + field (or the given name) that prints the field of each row.</summary>
    Friend Function Campo(nombreCampo As String, Optional nombre As String = Nothing) As XRLabel
        Dim lb = Etiqueta(If(nombre, "lb" & nombreCampo))
        lb.ExpressionBindings.Add(New ExpressionBinding("BeforePrint", "Text", "[" & nombreCampo & "]"))
        Return lb
    End Function

    ''' <summary>A label named "lbTotal" + field (or the given name) that prints the sum of the field.</summary>
    Friend Function Total(nombreCampo As String, Optional nombre As String = Nothing) As XRLabel
        Dim lb = Etiqueta(If(nombre, "lbTotal" & nombreCampo))
        lb.ExpressionBindings.Add(New ExpressionBinding("BeforePrint", "Text", "sumSum([" & nombreCampo & "])"))
        Return lb
    End Function

    ''' <summary>Title labels named "tt" + field, one per field.</summary>
    Friend Function Titulos(ParamArray nombresCampos() As String) As XRLabel()
        Return nombresCampos.Select(Function(c) Etiqueta("tt" & c, c)).ToArray()
    End Function

    ''' <summary>Bound labels named "lb" + field, one per field.</summary>
    Friend Function Campos(ParamArray nombresCampos() As String) As XRLabel()
        Return nombresCampos.Select(Function(c) Campo(c)).ToArray()
    End Function

    ''' <summary>
    ''' Adds the margin bands, the report header and the page footer to the report and, when
    ''' fields are given, the page header with their titles and the detail band with their bound
    ''' labels. Returns that detail band (Nothing without fields).
    ''' </summary>
    Friend Function Armar(reporte As XtraReport, encabezado As XRControl(), nombresCampos As String(), Optional pie As XRControl() = Nothing) As DetailBand
        reporte.Name = reporte.GetType().Name
        reporte.Bands.Add(New TopMarginBand With {.Name = "TopMargin", .HeightF = 100.0F})
        reporte.Bands.Add(New BottomMarginBand With {.Name = "BottomMargin", .HeightF = 100.0F})
        reporte.Bands.Add(Apilar(New ReportHeaderBand With {.Name = "ReportHeader"}, encabezado))
        Agregar(reporte, New PageFooterBand With {.Name = "PageFooter"}, If(pie, {}))
        If nombresCampos.Length = 0 Then Return Nothing
        Agregar(reporte, New PageHeaderBand With {.Name = "PageHeader"}, Titulos(nombresCampos))
        Return Agregar(reporte, New DetailBand With {.Name = "Detail"}, Campos(nombresCampos))
    End Function

    ''' <summary>Puts the controls in the container one under the other and fits its height.</summary>
    Friend Function Apilar(Of T As XRControl)(contenedor As T, ParamArray controles() As XRControl) As T
        Dim alto As Single = 0
        For Each control In controles
            control.LocationF = New PointF(control.LeftF, alto)
            contenedor.Controls.Add(control)
            alto += control.HeightF
        Next
        contenedor.HeightF = alto
        Return contenedor
    End Function

    ''' <summary>Puts the controls in the container side by side, sharing the width, and fits its height.</summary>
    Friend Function Alinear(Of T As XRControl)(contenedor As T, ParamArray controles() As XRControl) As T
        Dim ancho = AnchoUtil / Math.Max(controles.Length, 1)
        For i = 0 To controles.Length - 1
            controles(i).LeftF = i * ancho
            controles(i).WidthF = ancho
            contenedor.Controls.Add(controles(i))
        Next
        contenedor.WidthF = AnchoUtil
        contenedor.HeightF = If(controles.Length = 0, 0, controles.Max(Function(c) c.BottomF))
        Return contenedor
    End Function

    ''' <summary>Adds the band to the report (or detail report), with the controls side by side.</summary>
    Friend Function Agregar(Of T As Band)(padre As XtraReportBase, banda As T, ParamArray controles() As XRControl) As T
        padre.Bands.Add(Alinear(banda, controles))
        Return banda
    End Function

    ''' <summary>
    ''' Adds a detail report over the list the data member names, with a header of titles (unless
    ''' left out) and one row of bound fields per item.
    ''' </summary>
    Friend Function Detalle(padre As XtraReportBase, nombre As String, miembro As String, nombresCampos As String(), Optional conTitulos As Boolean = True) As DetailReportBand
        Dim banda As New DetailReportBand With {.Name = nombre, .DataMember = miembro}
        If conTitulos Then Agregar(banda, New ReportHeaderBand With {.Name = nombre & "Titulos"}, Titulos(nombresCampos))
        Agregar(banda, New DetailBand With {.Name = nombre & "Filas"}, Campos(nombresCampos))
        padre.Bands.Add(banda)
        Return banda
    End Function

    ''' <summary>Adds a group header on the field, printing it, to the report.</summary>
    Friend Function Grupo(padre As XtraReportBase, nombre As String, nombreCampo As String) As GroupHeaderBand
        Dim banda = Agregar(padre, New GroupHeaderBand With {.Name = nombre}, Campo(nombreCampo, "lb" & nombre))
        banda.GroupFields.Add(New GroupField(nombreCampo, XRColumnSortOrder.Ascending))
        Return banda
    End Function

End Module
