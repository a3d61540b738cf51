' Loads a workflow definition's steps and validation errors, draws them as a top-to-bottom
' flowchart on a DevExpress diagram, and reacts when the user selects items on it.
' UserControl_Loaded sets this control as its own DataContext and calls GetFlujoDiagrama, which
' fetches steps on a background task, builds the error collections and then calls DibujarFlujo and
' MostrarMensajesError in that order. DibujarFlujo stores each step in its node's Tag and an
' InfoConectorDTO in most connectors' Tag. DiagramFlujo_SelectionChanged later reads those tags to
' fill the property panels. Highlighting state lives in _nodoSeleccionado, _connectorSeleccionado
' and _conectoresResaltados, and every selection change resets it before applying new highlights.
Imports DevExpress.Diagram.Core
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Diagram
Imports VelraRo
Imports SolvoTra
Imports LanroRio
Imports AlbeNor
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Automation
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' Lógica de interacción para frmDiagrama.xaml
''' </summary>
Public Class frmDiagrama
    Inherits UserControl
    Implements INotifyPropertyChanged


    ''' <summary>
    ''' Steps last received from the server; GetFlujoDiagrama replaces the whole list, and
    ''' Actualizar_Click redraws from it.
    ''' </summary>
    Public PasosFlujo As New List(Of PasosFlujos)
    Private _pasoSeleccionado As PasosFlujos
    ''' <summary>
    ''' Set only after the first load completes, so later Loaded events do not fetch and redraw
    ''' again.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' The item the user last selected, drawn at thickness 3; the next selection change resets it
    ''' to black at thickness 1.
    ''' </summary>
    Private _connectorSeleccionado As DiagramConnector = Nothing
    Private _nodoSeleccionado As DiagramShape = Nothing
    ''' <summary>
    ''' Connectors drawn at thickness 2 because they leave the selected node or its decision
    ''' diamond; RestaurarConectores resets and empties this list on every selection change.
    ''' </summary>
    Private _conectoresResaltados As New List(Of DiagramConnector)

    ' Constantes para control del zoom
    Private Const ZOOM_STEP As Double = 0.1
    ''' <summary>
    ''' Zoom buttons stop stepping once the factor reaches these bounds.
    ''' </summary>
    Private Const ZOOM_MIN As Double = 0.2
    Private Const ZOOM_MAX As Double = 3.0

    Public IdDefinicionFlujo As String

    Private _definicionFlujoActual As DefinicionesFlujos

    ''' <summary>
    ''' Step shown in the properties panel; DiagramFlujo_SelectionChanged sets it from a node's Tag,
    ''' or to Nothing for shapes without a step.
    ''' </summary>
    Public Property PasoSeleccionado As PasosFlujos
        Get
            Return _pasoSeleccionado
        End Get
        Set(value As PasosFlujos)
            _pasoSeleccionado = value
            OnPropertyChanged("PasoSeleccionado")
        End Set
    End Property

    Public Property DefinicionFlujoActual As DefinicionesFlujos
        Get
            Return _definicionFlujoActual
        End Get
        Set(value As DefinicionesFlujos)
            _definicionFlujoActual = value
            OnPropertyChanged("DefinicionFlujoActual")
        End Set
    End Property

    Private _accionesSeleccionadas As List(Of PasosFlujosAcciones)


    ''' <summary>
    ''' Actions on the selected connector. The setter also raises TextoAccionesSeleccionadas,
    ''' because that text is built from this list and bindings would otherwise keep the old text.
    ''' </summary>
    Public Property AccionesSeleccionadas As List(Of PasosFlujosAcciones)
        Get
            Return _accionesSeleccionadas
        End Get
        Set(value As List(Of PasosFlujosAcciones))
            _accionesSeleccionadas = value
            OnPropertyChanged("AccionesSeleccionadas")
            OnPropertyChanged("TextoAccionesSeleccionadas")
        End Set
    End Property

    Public ReadOnly Property TextoAccionesSeleccionadas As String
        Get
            ' Nothing and an empty list both give an empty string. With actions named Aprobar and
            ' Enviar the result is "• Aprobar" and "• Enviar" on separate lines.
            If AccionesSeleccionadas Is Nothing OrElse Not AccionesSeleccionadas.Any() Then Return String.Empty
            Return String.Join(Environment.NewLine, AccionesSeleccionadas.Select(Function(a) "• " & a.Nombre))
        End Get
    End Property

    Private _mensajesValidacion As ObservableCollection(Of ErrorValidacionFlujo)

    ''' <summary>
    ''' The setter also raises HayErrores. Only replacing the collection re-raises it; adding or
    ''' removing items in the same collection does not.
    ''' </summary>
    Public Property MensajesValidacion As ObservableCollection(Of ErrorValidacionFlujo)
        Get
            Return _mensajesValidacion
        End Get
        Set(value As ObservableCollection(Of ErrorValidacionFlujo))
            _mensajesValidacion = value
            OnPropertyChanged("MensajesValidacion")
            OnPropertyChanged("HayErrores")
        End Set
    End Property

    ''' <summary>
    ''' True only when a collection exists and holds at least one error; MostrarMensajesError uses
    ''' it to decide whether to show the error panel.
    ''' </summary>
    Public ReadOnly Property HayErrores As Boolean
        Get
            Return _mensajesValidacion IsNot Nothing AndAlso _mensajesValidacion.Any()
        End Get
    End Property

    Private _erroresAgrupados As ObservableCollection(Of GrupoErrores)
    ''' <summary>
    ''' Validation errors grouped by step name, filled by GetFlujoDiagrama for display.
    ''' </summary>
    Public Property ErroresAgrupados As ObservableCollection(Of GrupoErrores)
        Get
            Return _erroresAgrupados
        End Get
        Set(value As ObservableCollection(Of GrupoErrores))
            _erroresAgrupados = value
            OnPropertyChanged("ErroresAgrupados")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises PropertyChanged with the given name. Every property setter here calls it once per
    ''' affected property name.
    ''' </summary>
    Protected Sub OnPropertyChanged(propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub


    ' ==================== ZOOM ====================
    Private Sub ZoomIn_Click(sender As Object, e As RoutedEventArgs)
        ' The bound is checked before adding a step rather than used to clamp the result, so it
        ' only decides whether another step is taken.
        If diagramFlujo.ZoomFactor < ZOOM_MAX Then
            diagramFlujo.ZoomFactor += ZOOM_STEP
        End If
    End Sub

    Private Sub ZoomOut_Click(sender As Object, e As RoutedEventArgs)
        ' Mirrors ZoomIn_Click: one ZOOM_STEP down while the factor is still above ZOOM_MIN.
        If diagramFlujo.ZoomFactor > ZOOM_MIN Then
            diagramFlujo.ZoomFactor -= ZOOM_STEP
        End If
    End Sub
    ' ============================================

    Private Sub MostrarMensajesError()
        ' Only ever shows the panel. Hiding it is done by GetFlujoDiagrama when no validation
        ' result arrives, and by every selection change.
        If HayErrores Then
            PanelMensajesError.Visibility = Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole diagram from the steps in three passes: step nodes stacked vertically, a
    ''' FIN node after the final step, then connectors for each step's actions. Each action's
    ''' IdPasoHacia must be empty or the Id of a step in the list, and each Nombre must be non-null,
    ''' or a lookup or ToUpper throws.
    ''' </summary>
    Private Sub DibujarFlujo(ByVal pasos As List(Of PasosFlujos))
        ' BeginInit batches the changes until EndInit; the Finally block makes sure EndInit runs
        ' even if building throws.
        diagramFlujo.BeginInit()
        Try
            ' Clears the previous drawing first, so calling this again (as Actualizar_Click does)
            ' does not duplicate items.
            diagramFlujo.Items.Clear()

            ' Maps step Id to its node, so the connector pass can find nodes by destination Id.
            Dim nodosPorId As New Dictionary(Of String, DiagramShape)
            Dim x As Double = 200
            ' The INICIO node is created after the Clear and added to Items by CrearNodoInicioFin,
            ' so it survives the rebuild and is the first item in the collection.
            Dim nodoInicio = CrearNodoInicioFin("INICIO", 385, 50)
            Dim incremento_y = 150.0 ' distancia vertical entre nodos
            ' incremento_y is the Y position of the next step node, starting at 150; espacio_y is
            ' the gap added below each node.
            Dim espacio_y = 80.0

            ' 1. Crear nodos para cada paso (rectangulares con texto)
            For j As Integer = 0 To pasos.Count - 1
                Dim paso = pasos(j)

                ' ✅ FILTRAR acciones importantes ANTES de calcular la altura
                Dim accionesImportantes = paso.Acciones.Where(Function(a)
                                                                  ' Keeps actions that stay inside the step: no
                                                                  ' destination, or the step itself. These are listed
                                                                  ' in the node; actions that move to another step
                                                                  ' appear on connectors instead.
                                                                  Return String.IsNullOrWhiteSpace(a.IdPasoHacia) OrElse
                                                                         a.IdPasoHacia = paso.Id
                                                              End Function).ToList()

                ' Construir contenido: título + línea vacía + acciones (solo visibles)
                Dim contenido As String = paso.NombrePaso
                If accionesImportantes.Any() Then
                    contenido &= Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, accionesImportantes.Select(Function(a) "• " & a.Nombre))
                End If

                ' ✅ Calcular altura basada en acciones importantes (no todas)
                Dim lineasTotales = 1 + accionesImportantes.Count ' 1 para el título + acciones
                ' About 18 units per line plus 30 of padding. Three listed actions give 4 lines,
                ' so 30 + 72 = 102. With no actions, 1 line gives 48, raised to the 50 minimum.
                Dim altura As Double = Math.Max(50, 30 + (lineasTotales * 18))  ' Altura mínima de 50

                ' Crear el nodo sin icono, solo con texto dentro del bloque
                Dim nodo As New DiagramShape With {
                    .Width = 150,
                    .Height = altura
                }

                ' Every step node shares X = 370 and only Y grows, giving a single vertical
                ' column.
                nodo.Position = New Point(370, incremento_y)
                nodo.Content = contenido
                nodo.Shape = BasicFlowchartShapes.Process

                ' ✅ ASIGNAR EL PASO AL TAG DEL NODO
                nodo.Tag = paso

                diagramFlujo.Items.Add(nodo)
                ' A duplicate step Id makes Dictionary.Add throw, so Ids must be unique.
                nodosPorId.Add(paso.Id, nodo)

                ' Example: a node at Y 150 with height 102 puts the next node at 150 + 102 + 80 =
                ' 332.
                incremento_y += nodo.Height + espacio_y


                ' A step with both Aprobar and Rechazar actions (compared case-insensitively) gets
                ' a decision diamond below it in the connector pass, so 110 more units (40 + 70)
                ' are reserved. In the example above, the next node moves to 442.
                If paso.Acciones.Any(Function(a) a.Nombre.ToUpper() = "APROBAR") AndAlso
                   paso.Acciones.Any(Function(a) a.Nombre.ToUpper() = "RECHAZAR") Then
                    Dim altoPipa = 70.0
                    ' Separar el siguiente nodo hacia abajo
                    incremento_y += 40 + altoPipa
                End If

                ' Si es el primero (inicio), conecta el INICIO
                If paso.EsInicio Then
                    ' Every step flagged EsInicio gets a connector from the single INICIO node.
                    Dim conectorInicio As New DiagramConnector()
                    conectorInicio.BeginItem = nodoInicio
                    conectorInicio.EndItem = nodo
                    conectorInicio.Type = DevExpress.Diagram.Core.ConnectorType.RightAngle
                    diagramFlujo.Items.Add(conectorInicio)
                End If
            Next

            '2. FIN: Buscar paso final y agregar nodo FIN
            Dim nodoFin As DiagramShape = Nothing
            ' Only the first step with EsFinal gets the FIN node; with no such step nodoFin stays
            ' Nothing and no end connectors are drawn.
            Dim pasoFinal = pasos.FirstOrDefault(Function(p) p.EsFinal) 'suponiendo que el final se realiza con EsFinal = True
            If pasoFinal IsNot Nothing Then

                Dim nodoFinal = nodosPorId(pasoFinal.Id)

                ' FIN goes 200 units (x) below the final node's top edge. A final node at Y 332
                ' puts FIN at Y 532, X 385.
                nodoFin = CrearNodoInicioFin("FIN", 385, nodoFinal.Position.Y + x)

            End If

            ' Connector pass; it runs after every node exists, so destination lookups work for
            ' forward and backward links alike.
            For Each paso In pasos
                Dim nodoOrigen = nodosPorId(paso.Id)
                Dim accionesOrdenadas = paso.Acciones

                ' Buscar acción "Aprobar" y "Rechazar"
                Dim accionAprobar = accionesOrdenadas.FirstOrDefault(Function(a) a.Nombre.ToUpper() = "APROBAR")
                Dim accionRechazar = accionesOrdenadas.FirstOrDefault(Function(a) a.Nombre.ToUpper() = "RECHAZAR")

                ' Branch 1 routes through a diamond when the step has both actions; otherwise
                ' branch 2 draws one connector per destination.
                If accionAprobar IsNot Nothing AndAlso accionRechazar IsNot Nothing Then
                    ' CREAR diamante intermedio
                    Dim nodosDestino = accionesOrdenadas.Where(Function(a) Not String.IsNullOrWhiteSpace(a.IdPasoHacia)).Select(Function(a) nodosPorId(a.IdPasoHacia)).ToList()
                    ' Ordering by Y and taking the last gives the destination drawn furthest down
                    ' the page.
                    Dim nodoDestinoMasBajo = nodosDestino.OrderBy(Function(n) n.Position.Y).LastOrDefault()
                    Dim espacioVertical = 40.0 ' Alto del diamante
                    Dim bordeInferiorOrigen = nodoOrigen.Position.Y + nodoOrigen.Height
                    ' Gap between the origin's bottom edge and that lowest destination's top, or
                    ' espacio_y (80) when no action has a destination.
                    Dim espacioDisponible = If(nodoDestinoMasBajo Is Nothing, espacio_y, nodoDestinoMasBajo.Position.Y - bordeInferiorOrigen)
                    ' Centres the 40-high diamond in that gap. With the origin bottom at 252 and
                    ' the lowest destination at 442, the gap is 190, so the diamond top is 252 +
                    ' (190 − 40) / 2 = 327.
                    Dim margenSuperior = bordeInferiorOrigen + (espacioDisponible - espacioVertical) / 2
                    Dim diamante As New DiagramShape() With {
                        .Shape = BasicFlowchartShapes.Decision,
                        .Width = 40,
                        .Height = espacioVertical
                    }

                    ' Centres the 40-wide diamond under the origin: 370 + 75 − 20 = 425.
                    diamante.Position = New Point(nodoOrigen.Position.X + nodoOrigen.Width / 2 - 20, margenSuperior)
                    diagramFlujo.Items.Add(diamante)

                    ' Conector entre PASO y DIAMANTE
                    diagramFlujo.Items.Add(New DiagramConnector() With {
                        .BeginItem = nodoOrigen,
                        .EndItem = diamante,
                        .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle
                    })

                    ' Acciones que van al mismo destino que Aprobar
                    Dim accionesParaAprobar = accionesOrdenadas.Where(Function(a) a.IdPasoHacia = accionAprobar.IdPasoHacia).ToList()

                    ' Aprobar
                    If Not String.IsNullOrWhiteSpace(accionAprobar.IdPasoHacia) Then
                        ' The approve connector is labelled with the action name. Its Tag also
                        ' holds every action sharing Aprobar's destination, compared with VB
                        ' string equality, so Nothing and empty match each other.
                        Dim nodoTarget = nodosPorId(accionAprobar.IdPasoHacia)
                        diagramFlujo.Items.Add(New DiagramConnector() With {
                            .BeginItem = diamante,
                            .EndItem = nodoTarget,
                            .Content = accionAprobar.Nombre,
                            .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                            .Tag = New InfoConectorDTO() With {
                                .PasoOrigen = paso.NombrePaso,
                                .PasoDestino = accionAprobar.NombrePasoHacia,
                                .Acciones = accionesParaAprobar
                            }
                        })
                    ElseIf paso.EsFinal Then
                        ' With no destination on a final step, the approve branch ends at FIN. If
                        ' FIN was never created, nothing is drawn for it.
                        If nodoFin IsNot Nothing Then
                            diagramFlujo.Items.Add(New DiagramConnector() With {
                                .BeginItem = diamante,
                                .EndItem = nodoFin,
                                .Content = accionAprobar.Nombre,
                                .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                                .Tag = New InfoConectorDTO() With {
                                    .PasoOrigen = paso.NombrePaso,
                                    .PasoDestino = accionAprobar.NombrePasoHacia,
                                    .Acciones = accionesParaAprobar
                                }
                            })

                        End If
                    End If

                    ' Rechazar
                    If Not String.IsNullOrWhiteSpace(accionRechazar.IdPasoHacia) Then
                        ' Point index 3 at both ends anchors the reject line on a different side
                        ' from the approve line. It carries no label; its actions are only in the
                        ' Tag.
                        Dim accionesParaRechazar = accionesOrdenadas.Where(Function(a) a.IdPasoHacia = accionRechazar.IdPasoHacia).ToList()
                        Dim nodoTarget = nodosPorId(accionRechazar.IdPasoHacia)
                        diagramFlujo.Items.Add(New DiagramConnector() With {
                            .BeginItem = diamante,
                            .EndItem = nodoTarget,
                            .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                            .BeginItemPointIndex = 3,
                            .EndItemPointIndex = 3,
                            .Tag = New InfoConectorDTO() With {
                                .PasoOrigen = paso.NombrePaso,
                                .PasoDestino = accionRechazar.NombrePasoHacia,
                                .Acciones = accionesParaRechazar
                            }
                        })
                    End If

                    ' === SALIDAS DE DESVÍO ===
                Else
                    ' Actions with a destination, grouped so each destination gets one connector
                    ' carrying all the actions that lead there.
                    Dim accionesSalida = accionesOrdenadas.Where(Function(a) Not String.IsNullOrWhiteSpace(a.IdPasoHacia))
                    Dim agrupPorDestino = accionesSalida.GroupBy(Function(a) a.IdPasoHacia)
                    For Each grupo In agrupPorDestino
                        Dim destinoId = grupo.Key
                        Dim accionesAgrupadas = grupo.ToList

                        Dim contenido = String.Join(Environment.NewLine, accionesAgrupadas.Select(Function(a) a.Nombre))
                        ' Finds the destination step to compare OrdenPaso and tell backward links
                        ' from forward ones.
                        Dim pasoAnterior = pasos.FirstOrDefault(Function(px) px.Id = destinoId)
                        ' Destinations with a lower OrdenPaso are drawn as unlabelled links
                        ' anchored at point index 1 on both ends, keeping backward links apart
                        ' from forward ones. Their actions are only in the Tag.
                        If pasoAnterior IsNot Nothing AndAlso
                           pasoAnterior.OrdenPaso < paso.OrdenPaso Then
                            diagramFlujo.Items.Add(New DiagramConnector() With {
                                .BeginItem = nodoOrigen,
                                .EndItem = nodosPorId(destinoId),
                                .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                                .BeginItemPointIndex = 1,
                                .EndItemPointIndex = 1,
                                .Tag = New InfoConectorDTO() With {
                                    .PasoOrigen = paso.NombrePaso,
                                    .PasoDestino = grupo.First.NombrePasoHacia,
                                    .Acciones = accionesAgrupadas
                                }
                            })
                        Else
                            ' A step's own Id has the same OrdenPaso, so self-references land in
                            ' this branch and are skipped. Those actions are already listed inside
                            ' the node.
                            If destinoId = paso.Id Then Continue For ' Ignorar conector a sí mismo
                            ' Forward connector labelled with the grouped action names, one per
                            ' line.
                            diagramFlujo.Items.Add(New DiagramConnector() With {
                                .BeginItem = nodoOrigen,
                                .EndItem = nodosPorId(destinoId),
                                .Content = contenido,
                                .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                                .Tag = New InfoConectorDTO() With {
                                    .PasoOrigen = paso.NombrePaso,
                                    .PasoDestino = grupo.First.NombrePasoHacia,
                                    .Acciones = accionesAgrupadas
                                }
                            })
                        End If

                    Next
                    If paso.EsFinal AndAlso nodoFin IsNot Nothing Then
                        ' Actions without a destination on the final step are the ones that finish
                        ' the flow.
                        Dim accionesFin = accionesOrdenadas.Where(Function(a) String.IsNullOrWhiteSpace(a.IdPasoHacia)).ToList
                        If accionesFin IsNot Nothing AndAlso accionesFin.Any Then
                            diagramFlujo.Items.Add(New DiagramConnector() With {
                                .BeginItem = nodoOrigen,
                                .EndItem = nodoFin,
                                .Content = String.Join(Environment.NewLine, accionesFin.Select(Function(a) a.Nombre)),
                                .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle,
                                .Tag = New InfoConectorDTO() With {
                                    .PasoOrigen = paso.NombrePaso,
                                    .PasoDestino = "Fin",
                                    .Acciones = accionesFin
                                }
                            })
                        Else
                            ' Si no hay acciones, crear conector directo sin contenido
                            If Not diagramFlujo.Items.OfType(Of DiagramConnector).Any(Function(c) c.EndItem Is nodoFin) Then
                                ' With no finishing actions, a bare connector is added only if
                                ' nothing already ends at FIN, so repeated final steps or an
                                ' earlier link do not stack duplicates.
                                diagramFlujo.Items.Add(New DiagramConnector() With {
                                    .BeginItem = nodoOrigen,
                                    .EndItem = nodoFin,
                                    .Type = DevExpress.Diagram.Core.ConnectorType.RightAngle
                                })
                            End If
                        End If

                    End If
                End If

            Next

        Finally
            ' Runs whether or not building succeeded, so the diagram never stays in its
            ' batch-update state.
            diagramFlujo.EndInit()
        End Try

        ' Seleccionamos solo los primeros 5 pasos y ajustamos la vista
        Dim pasosVisibles = diagramFlujo.Items.OfType(Of DiagramItem)().Take(5)
        ' Takes the first five items in insertion order, which always includes INICIO. Only the
        ' top of the flow is framed instead of the whole diagram.
        diagramFlujo.FitToItems(pasosVisibles) 'Seleccionamos solo los primeros 5 items y centra la vista
    End Sub

    ''' <summary>
    ''' Makes an INICIO/FIN marker 120 × 50 at the given top-left point. It adds the marker to the
    ''' diagram itself, so callers only keep the returned node for connecting.
    ''' </summary>
    Private Function CrearNodoInicioFin(texto As String, x As Double, y As Double) As DiagramShape
        Dim nodo = New DiagramShape() With {
            .Width = 120,
            .Height = 50
        }

        nodo.Position = New Point(x, y)
        nodo.Shape = BasicFlowchartShapes.OnPageReference

        nodo.Content = texto


        diagramFlujo.Items.Add(nodo)
        Return nodo
    End Function
    ''' <summary>
    ''' Resets every connector highlighted by ResaltarConector to black at thickness 1 and empties
    ''' the list, so highlights never build up across selections.
    ''' </summary>
    Private Sub RestaurarConectores()
        For Each con In _conectoresResaltados
            con.Stroke = Brushes.Black
            con.StrokeThickness = 1 ' Tamaño original
        Next
        _conectoresResaltados.Clear()
    End Sub

    ''' <summary>
    ''' Undoes all highlights and hides the three panels, then looks at the first selected item
    ''' only. Step nodes fill the step panel and highlight their outgoing paths; connectors with an
    ''' InfoConectorDTO fill the connector panel.
    ''' </summary>
    Private Sub DiagramFlujo_SelectionChanged(sender As Object, e As DevExpress.Xpf.Diagram.DiagramSelectionChangedEventArgs)
        RestaurarConectores()

        ' The validation error panel is hidden on every selection change, whatever was selected.
        PanelPropiedades.Visibility = Visibility.Collapsed
        PanelPropiedadesConector.Visibility = Visibility.Collapsed
        PanelMensajesError.Visibility = Visibility.Collapsed

        ' Antes de seleccionar el nuevo conector, restauramos el color del anterior (si existe)
        If _connectorSeleccionado IsNot Nothing Then
            ' The selected connector is tracked apart from the highlight list because it uses
            ' thickness 3, so it is reset here separately.
            _connectorSeleccionado.Stroke = Brushes.Black ' O tu color normal
            _connectorSeleccionado.StrokeThickness = 1 ' El ancho original (ajusta si tenías uno especial)
            _connectorSeleccionado = Nothing
        End If

        If _nodoSeleccionado IsNot Nothing Then
            _nodoSeleccionado.Stroke = Brushes.Black ' O tu color normal
            _nodoSeleccionado.StrokeThickness = 1 ' El ancho original (ajusta si tenías uno especial)
            _nodoSeleccionado = Nothing
        End If


        ' Clicking empty space ends here, with everything reset and all panels hidden.
        If diagramFlujo.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim selected = diagramFlujo.SelectedItems(0)


        If TypeOf selected Is DiagramShape Then
            Dim nodo As DiagramShape = DirectCast(selected, DiagramShape)
            ' Only step nodes carry a PasosFlujos Tag; INICIO, FIN and diamonds fall to the Else
            ' branch and clear the selected step.
            If nodo IsNot Nothing AndAlso TypeOf nodo.Tag Is PasosFlujos Then
                PasoSeleccionado = TryCast(nodo.Tag, PasosFlujos)
                PanelPropiedades.Visibility = Visibility.Visible
                ActualizarPanelAcciones()


            Else
                PasoSeleccionado = Nothing
                PanelPropiedades.Visibility = Visibility.Collapsed
            End If

            ' Any selected shape is outlined, including markers and diamonds.
            nodo.Stroke = Brushes.DarkBlue
            nodo.StrokeThickness = 3
            _nodoSeleccionado = nodo
            ' Una vez que tienes el nodo seleccionado
            For Each item In diagramFlujo.Items
                ' Also sets each connector's tooltip to its EndLeftLabel; selecting a connector
                ' later clears these tooltips.
                If TypeOf item Is DiagramConnector Then
                    Dim conector = CType(item, DiagramConnector)
                    ToolTipService.SetToolTip(conector, conector.EndLeftLabel)

                    ' Si el origen del conector es el nodo, resáltalo
                    If conector.BeginItem Is nodo Then
                        ' Outgoing connectors get thickness 2, one less than the selected item, so
                        ' the selection stays distinguishable.
                        ResaltarConector(conector)

                        ' Si el destino es una decisión, resáltala también
                        Dim decVal As DiagramShape = TryCast(conector.EndItem, DiagramShape)
                        ' A step with Aprobar/Rechazar links to its diamond, so the diamond's
                        ' outgoing connectors are highlighted too. This shows both real
                        ' destinations. The check compares the shape by reference to the Decision
                        ' definition.
                        If decVal IsNot Nothing AndAlso decVal.Shape Is BasicFlowchartShapes.Decision Then
                            ResaltarSalientesDecision(decVal)


                        End If
                    End If
                End If
            Next

        End If
        ' Runs after the shape block; a DiagramConnector is not a DiagramShape, so at most one of
        ' the two blocks applies.
        If TypeOf selected Is DiagramConnector Then
            Dim conector As DiagramConnector = DirectCast(selected, DiagramConnector)
            For Each item In diagramFlujo.Items
                Dim c = TryCast(item, DiagramConnector)
                If c IsNot Nothing Then
                    ToolTipService.SetToolTip(c, Nothing)
                End If
            Next
            conector.Stroke = Brushes.DarkBlue
            conector.StrokeThickness = 3
            _connectorSeleccionado = conector

            If _connectorSeleccionado Is Nothing Then
                PanelPropiedadesConector.Visibility = Visibility.Collapsed
                Exit Sub
            End If

            ' Recuperar datos del InfoConectorDTO
            Dim infoConector As InfoConectorDTO = TryCast(_connectorSeleccionado.Tag, InfoConectorDTO)
            ' Connectors drawn without a Tag (from INICIO, step to diamond, bare link to FIN)
            ' leave the connector panel hidden.
            If infoConector IsNot Nothing Then
                PanelPropiedadesConector.Visibility = Visibility.Visible
                txtPasoOrigen.Text = infoConector.PasoOrigen
                txtPasoDestino.Text = infoConector.PasoDestino
                ' Goes through the property so TextoAccionesSeleccionadas is re-raised for its
                ' binding.
                AccionesSeleccionadas = infoConector.Acciones
            End If
        End If

    End Sub

    ''' <summary>
    ''' With no selected step the actions title and list are collapsed. A step whose Acciones is
    ''' Nothing counts as having no actions.
    ''' </summary>
    Private Sub ActualizarPanelAcciones()
        If PasoSeleccionado Is Nothing Then
            TxtTituloAcciones.Visibility = Visibility.Collapsed
            LstAcciones.Visibility = Visibility.Collapsed
        Else
            Dim TieneAcciones As Boolean
            If PasoSeleccionado.Acciones IsNot Nothing Then
                TieneAcciones = PasoSeleccionado.Acciones.Any
            Else
                TieneAcciones = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks a connector at thickness 2 and records it, so RestaurarConectores can undo it on the
    ''' next selection.
    ''' </summary>
    Private Sub ResaltarConector(ByVal con As DiagramConnector)
        con.Stroke = Brushes.DarkBlue
        con.StrokeThickness = 2
        _conectoresResaltados.Add(con)
    End Sub

    ''' <summary>
    ''' Highlights every connector that starts at the given diamond, which are its approve and
    ''' reject branches.
    ''' </summary>
    Private Sub ResaltarSalientesDecision(ByVal decision As DiagramShape)
        For Each item In diagramFlujo.Items
            If TypeOf item Is DiagramConnector Then
                Dim c = CType(item, DiagramConnector)
                If c.BeginItem Is decision Then
                    ResaltarConector(c)
                End If
            End If
        Next
    End Sub


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' WPF can raise Loaded again when the control re-enters the visual tree; this guard keeps
        ' the diagram from loading twice.
        If CargoForm Then Exit Sub
        ' Bindings in the XAML resolve against this control's own properties, so the DataContext
        ' must be set before the load raises PropertyChanged.
        DataContext = Me
        Await GetFlujoDiagrama()
        CargoForm = True
    End Sub

    ''' <summary>
    ''' DefinicionFlujoActual must be set before this runs, since its Id is read for the request. It
    ''' returns True on every path, including the early return when no steps arrive.
    ''' </summary>
    Private Async Function GetFlujoDiagrama() As Task(Of Boolean)
        ' PeldenixCargando.SetCargando receives this control and a message before the request;
        ' RemoveCargando is called once the awaited result is back, before any result is examined.
        PeldenixCargando.SetCargando(Me, "Cargando diagrama de flujo...")

        ' Ejecutar en segundo plano
        Dim result = Await Task.Run(Function() ApiTramites.GetFlujoDiagrama(DefinicionFlujoActual.Id))
        ' The background call returns a three-part tuple: the response, the steps, and the
        ' validation result.
        Dim Respuesta As ApiResponse = result.Item1
        Dim PasosRecibidos As List(Of PasosFlujos) = result.Item2
        Dim Validacion As ResultadoValidacionFlujo = result.Item3

        PeldenixCargando.RemoveCargando(Me)

        ' A missing step list shows a notification and closes the window through
        ' PeldenixVentana.Cerrar, so nothing is drawn. An empty but non-null list still goes on to
        ' be drawn.
        If PasosRecibidos IsNot Nothing Then
            Me.PasosFlujo = PasosRecibidos
        Else
            PeldenixNotificacion.Mostrar("No hay pasos para mostrar", "Diagrama", 3, Nothing, Brushes.DodgerBlue, TipoNotificacion.NoAplica, Nothing, False)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return True
        End If

        ' Cargar mensajes de validación del endpoint
        If Respuesta IsNot Nothing AndAlso Validacion IsNot Nothing Then
            ' Guardar los errores en una lista observable
            Me.MensajesValidacion = New ObservableCollection(Of ErrorValidacionFlujo)(Validacion.Errores)
            ' Agrupar los errores por paso
            Dim errores = Me.MensajesValidacion
            ' Groups errors by NombrePaso so each step's errors appear together.
            Dim grupos = errores.GroupBy(Function(e) e.NombrePaso)
            Dim erroresAgrupados = grupos.Select(Function(g) New GrupoErrores() With {
                .NombrePaso = g.Key,
                .Items = New ObservableCollection(Of ErrorValidacionFlujo)(g)
            })
            ' Assigned only after the full grouping is built, so bindings get one notification for
            ' the finished collection.
            Me.ErroresAgrupados = New ObservableCollection(Of GrupoErrores)(erroresAgrupados)
        Else
            ' With no validation result the list is empty, so HayErrores is False and the
            ' error panel is hidden.
            Me.MensajesValidacion = New ObservableCollection(Of ErrorValidacionFlujo)()
            ' Empty collections instead of Nothing keep bindings pointing at a valid list.
            Me.ErroresAgrupados = New ObservableCollection(Of GrupoErrores)()
            PanelMensajesError.Visibility = Visibility.Collapsed
        End If

        ' Drawing comes after the step list has been stored; MostrarMensajesError comes after
        ' MensajesValidacion is set, since it reads HayErrores.
        Call DibujarFlujo(Me.PasosFlujo)
        Call MostrarMensajesError()
        Return True
    End Function

    ''' <summary>
    ''' Reloads steps and validation from the server, which already redraws the diagram;
    ''' DibujarFlujo then clears and rebuilds it again from the same PasosFlujo.
    ''' </summary>
    Private Async Sub Actualizar_Click(sender As Object, e As RoutedEventArgs)
        Await GetFlujoDiagrama()
        Call DibujarFlujo(PasosFlujo)
    End Sub

End Class
