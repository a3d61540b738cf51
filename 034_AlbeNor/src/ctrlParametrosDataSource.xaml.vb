Imports System.Windows
Imports VelraRo.Dashboards

''' <summary>
''' Sub-control auto-generado a partir de la metadata de parámetros de un
''' <see cref="DashDataSourceMetadata"/>: una fila por filtro visible usando los
''' controles nativos de PeldenixVisual (PeldenixTexto configurado vía TipodeDato).
''' </summary>
Partial Public Class ctrlParametrosDataSource

    ''' <summary>
    ''' Pairs each generated control with its filter so values are read and written by the filter
    ''' Name.
    ''' </summary>
    Private Class ParametroControl
        Public Property Filtro As DashParameterMetadata
        Public Property Control As PeldenixTexto
    End Class

    Private ReadOnly Controles As New List(Of ParametroControl)

    ''' <summary>Metadata del DataSource (sus filtros). Al asignarla regenera los controles.</summary>
    Public Property Metadata As DashDataSourceMetadata
        Set(value As DashDataSourceMetadata)
            _metadata = value
            ' Assigning Nothing keeps the previous controls. Only a non-null value rebuilds them.
            If Not IsNothing(value) Then
                GenerarControles()
            End If
        End Set
        Get
            Return _metadata
        End Get
    End Property
    Private _metadata As DashDataSourceMetadata

    ''' <summary>Cantidad de parámetros (filtros visibles) generados.</summary>
    Public ReadOnly Property CantidadParametros As Integer
        Get
            Return Controles.Count
        End Get
    End Property

    Private Sub GenerarControles()
        ' Both are cleared together so panel children and Controles stay in step when Metadata is
        ' assigned again.
        pnlParametros.Children.Clear()
        Controles.Clear()

        ' Nothing in Filters yields no controls. Null or hidden filters are skipped, so
        ' CantidadParametros counts only visible ones.
        For Each filtro As DashParameterMetadata In If(Metadata.Filters, New List(Of DashParameterMetadata))
            If IsNothing(filtro) OrElse Not filtro.Visible Then Continue For

            Dim ctrl As New PeldenixTexto()
            ctrl.Titulo = EtiquetaDe(filtro)
            ctrl.AnchoLabel = New GridLength(160)
            ctrl.Margin = New Thickness(0, 0, 0, 6)
            ctrl.EsObligatorio = filtro.Required
            ctrl.TipodeDatos = TipoDeDatoDe(filtro)
            ctrl.MensajedeAyuda = filtro.Description

            ' Whitespace-only defaults are ignored and the control starts empty.
            If Not String.IsNullOrWhiteSpace(filtro.DefaultValue) Then
                ctrl.ValordelControl = filtro.DefaultValue
            End If

            pnlParametros.Children.Add(ctrl)
            Controles.Add(New ParametroControl() With {.Filtro = filtro, .Control = ctrl})
        Next
    End Sub

    Private Shared Function EtiquetaDe(filtro As DashParameterMetadata) As String
        ' Falls back to Name when Label is blank. For example, a required "Desde" is shown as
        ' "Desde *:".
        Dim texto As String = If(String.IsNullOrWhiteSpace(filtro.Label), filtro.Name, filtro.Label)
        Return texto & If(filtro.Required, " *:", ":")
    End Function

    ''' <summary>
    ''' Determina el <see cref="TipodeDato"/> de PeldenixVisual según el tipo SQL del filtro.
    ''' </summary>
    Private Shared Function TipoDeDatoDe(filtro As DashParameterMetadata) As TipodeDato
        ' An explicit DatePicker control type takes precedence over the SQL type.
        If String.Equals(filtro.ControlType, "DatePicker", StringComparison.OrdinalIgnoreCase) Then
            Return TipodeDato.Fecha
        End If

        ' Keeps only the base type, so "DECIMAL(18, 2)" becomes "decimal". A Nothing Type becomes
        ' "" and falls through to Cadena.
        Dim tipoSql As String = (If(filtro.Type, "")).ToLowerInvariant().Split("("c)(0).Trim()

        Select Case tipoSql
            Case "int", "bigint", "smallint", "tinyint"
                Return TipodeDato.Numeros
            ' Every fractional type, including float and real, is entered with two decimals.
            Case "decimal", "numeric", "money", "smallmoney", "float", "real"
                Return TipodeDato.NumerosCon_2_Decimales
            Case "date", "datetime", "datetime2", "smalldatetime"
                Return TipodeDato.Fecha
            Case "bit"
                Return TipodeDato.SiNo
            Case Else
                Return TipodeDato.Cadena
        End Select
    End Function

    ''' <summary>Devuelve un diccionario nombre→valor-actual de todos los parámetros.</summary>
    Public Function ObtenerParametros() As Dictionary(Of String, Object)
        Dim resultado As New Dictionary(Of String, Object)
        For Each item As ParametroControl In Controles
            ' When two filters share a Name, the later one overwrites the earlier. Blank values
            ' come back as Nothing.
            resultado(item.Filtro.Name) = LimpiarValor(item.Control.ValordelControl)
        Next
        Return resultado
    End Function

    ''' <summary>Aplica un conjunto de valores iniciales (nombre→valor) a los controles.</summary>
    Public Sub AplicarValores(valores As Dictionary(Of String, Object))
        If IsNothing(valores) Then Return
        For Each item As ParametroControl In Controles
            Dim valor As Object = Nothing
            ' Names that are missing or map to Nothing leave the control as it is, including any
            ' DefaultValue.
            If valores.TryGetValue(item.Filtro.Name, valor) AndAlso
               Not IsNothing(valor) Then
                item.Control.ValordelControl = valor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Valida los parámetros obligatorios (todos los visibles con Required).
    ''' Muestra el error en cada control vacío y acumula las etiquetas de los
    ''' faltantes en <paramref name="faltantes"/>. Devuelve True si todo está completo.
    ''' </summary>
    Public Function Validar(faltantes As List(Of String)) As Boolean
        Dim completo As Boolean = True
        ' Checks every control instead of stopping at the first, so all missing fields get marked.
        ' faltantes must not be Nothing.
        For Each item As ParametroControl In Controles
            If item.Filtro.Required AndAlso IsNothing(LimpiarValor(item.Control.ValordelControl)) Then
                item.Control.ErrorControl("Este parámetro es obligatorio")
                faltantes.Add(If(String.IsNullOrWhiteSpace(item.Filtro.Label), item.Filtro.Name, item.Filtro.Label))
                completo = False
            End If
        Next
        Return completo
    End Function

    Private Shared Function LimpiarValor(valor As Object) As Object
        ' DBNull and blank strings become Nothing, so validation and returned values treat them
        ' alike as empty.
        If IsNothing(valor) OrElse valor Is DBNull.Value Then Return Nothing
        If TypeOf valor Is String AndAlso String.IsNullOrWhiteSpace(CStr(valor)) Then
            Return Nothing
        End If
        Return valor
    End Function
End Class
