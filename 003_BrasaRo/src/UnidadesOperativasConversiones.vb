Imports TordeVan
Imports BelneLio

''' <summary>
''' Funciones puras de conversión para unidades operativas del almacén.
''' No dependen de la vista ni del estado de la aplicación, por lo que
''' son desmontables a TordeVan sin efectos colaterales.
''' </summary>
Public Module UnidadesOperativasConversiones

	''' <summary>
	''' Construye la lista visual de comportamientos: muestra hasta dos
	''' nombres y agrupa el resto en una tarjeta de contador.
	''' </summary>
	Public Sub PoblarComportamientosVisuales(ByVal item As UnidadOperativaAlmacenAdapter)
		Dim comportamientosVisuales As New List(Of UnidadOperativaComportamientoChip)
		' A null behavior list counts as empty, so the item still ends up with the placeholder
		' chip.
		Dim comportamientos = If(item.Comportamientos, New List(Of UnidadOperativaComportamientoAlmacen))
		' A behavior counts only when it is active in both the catalog and the association. Blank
		' names are dropped before counting, so the counter never includes chips that would have
		' no text.
		Dim nombres = comportamientos _
			 .Where(Function(x) x.ActivoCatalogo AndAlso x.ActivoAsociacion) _
			 .Select(Function(x) x.Nombre) _
			 .Where(Function(x) Not String.IsNullOrWhiteSpace(x)) _
			 .ToList()

		For Each nombre In nombres.Take(2)
			comportamientosVisuales.Add(New UnidadOperativaComportamientoChip With {.Texto = nombre})
		Next

		' With five valid names, the first two become chips and a single "+3" chip stands for the
		' rest.
		If nombres.Count > 2 Then
			comportamientosVisuales.Add(New UnidadOperativaComportamientoChip With {.Texto = $"+{nombres.Count - 2}", .EsContador = True})
		End If

		' The placeholder appears only when no name passed the filters, so the list always holds
		' at least one chip.
		If Not comportamientosVisuales.Any() Then
			comportamientosVisuales.Add(New UnidadOperativaComportamientoChip With {.Texto = "Sin comportamientos", .EsVacio = True})
		End If

		item.ComportamientosVisuales = comportamientosVisuales
	End Sub

	''' <summary>
	''' Resuelve los nombres de terceros (responsables logísticos) a partir
	''' de la lista de clientes recibida.
	''' Los IDs huérfanos (sin coincidencia) se conservan tal cual para
	''' poder detectar inconsistencias visuales.
	''' </summary>
	Public Sub ResolverResponsables(ByVal items As List(Of UnidadOperativaAlmacenAdapter), ByVal terceros As List(Of Cliente))
		' If either list is null, nothing is touched and the items keep their previous names.
		If items Is Nothing OrElse terceros Is Nothing Then
			Return
		End If

		' Grouping first keeps duplicate identifications from making ToDictionary throw. When
		' several clients share an identification, the first one's name is used.
		Dim resumenTerceros = terceros _
			 .GroupBy(Function(x) x.Identificacion) _
			 .ToDictionary(Function(g) g.Key, Function(g) g.First().NombreTercero)

		For Each item As UnidadOperativaAlmacenAdapter In items
			Dim nombre As String = Nothing
			If resumenTerceros.TryGetValue(item.ResponsableId, nombre) Then
				item.ResponsableNombre = nombre
			Else
				' An unmatched ID is shown as its own text rather than left blank.
				item.ResponsableNombre = item.ResponsableId.ToString()
			End If
		Next
	End Sub

	Public Function ToAdapterItems(ByVal items As List(Of TipoUnidadOperativaAlmacen)) As List(Of TipoUnidadOperativaAlmacenAdapter)
		' A null input gives an empty list, never Nothing, so callers can bind or iterate without
		' a check.
		If items Is Nothing Then
			Return New List(Of TipoUnidadOperativaAlmacenAdapter)()
		End If

		Return items _
			.Select(Function(x) New TipoUnidadOperativaAlmacenAdapter With {
				.Id = x.Id,
				.Codigo = x.Codigo,
				.Nombre = x.Nombre,
				.Descripcion = x.Descripcion,
				.PermiteResponsableExterno = x.PermiteResponsableExterno,
				.EsSistema = x.EsSistema,
				.Activo = x.Activo,
				.UsuarioCrea = x.UsuarioCrea,
				.FechaCrea = x.FechaCrea,
				.ModificadoPor = x.ModificadoPor,
				.FechaCambio = x.FechaCambio
			}) _
			.ToList()
	End Function

	Public Function ToAdapterItems(ByVal items As List(Of ComportamientoUnidadOperativaAlmacen)) As List(Of ComportamientoUnidadOperativaAlmacenAdapter)
		If items Is Nothing Then
			Return New List(Of ComportamientoUnidadOperativaAlmacenAdapter)()
		End If

		Return items _
			.Select(Function(x) New ComportamientoUnidadOperativaAlmacenAdapter With {
				.Id = x.Id,
				.Codigo = x.Codigo,
				.Nombre = x.Nombre,
				.Descripcion = x.Descripcion,
				.EsSistema = x.EsSistema,
				.Activo = x.Activo,
				.UsuarioCrea = x.UsuarioCrea,
				.FechaCrea = x.FechaCrea,
				.ModificadoPor = x.ModificadoPor,
				.FechaCambio = x.FechaCambio
			}) _
			.ToList()
	End Function

	''' <summary>
	''' Copia también los campos de convergencia y la asociación
	''' Oficina/CC/BC para que la vista y los CRUDs operen sobre el
	''' adapter normalizado.
	''' </summary>
	Public Function ToAdapterItems(ByVal items As List(Of UnidadOperativaAlmacen)) As List(Of UnidadOperativaAlmacenAdapter)
		' A null input gives an empty list, so callers never receive Nothing.
		If items Is Nothing Then
			Return New List(Of UnidadOperativaAlmacenAdapter)()
		End If

		Return items _
			.Select(Function(x) New UnidadOperativaAlmacenAdapter With {
				.Id = x.Id,
				.Codigo = x.Codigo,
				.Nombre = x.Nombre,
				.Descripcion = x.Descripcion,
				.ZonaId = x.ZonaId,
				.ZonaCodigo = x.ZonaCodigo,
				.ZonaNombre = x.ZonaNombre,
				.SedeId = x.SedeId,
				.SedeCodigo = x.SedeCodigo,
				.SedeNombre = x.SedeNombre,
				.TipoUnidadOperativaId = x.TipoUnidadOperativaId,
				.TipoCodigo = x.TipoCodigo,
				.TipoNombre = x.TipoNombre,
				.PermiteResponsableExterno = x.PermiteResponsableExterno,
				.ResponsableId = x.ResponsableId,
				.CodigoBodegaInventario = x.CodigoBodegaInventario,
				.Latitud = x.Latitud,
				.Longitud = x.Longitud,
				.CodigoGA = x.CodigoGA,
				.CodigoExterno1 = x.CodigoExterno1,
				.CodigoExterno2 = x.CodigoExterno2,
				.Prefijo = x.Prefijo,
				.Activo = x.Activo,
				.UsuarioCrea = x.UsuarioCrea,
				.FechaCrea = x.FechaCrea,
				.ModificadoPor = x.ModificadoPor,
				.FechaCambio = x.FechaCambio,
				.Comportamientos = x.Comportamientos,
				.Oficina = x.Oficina,
				.CentroCosto = x.CentroCosto,
				.BodegaContable = x.BodegaContable,
				.ModuloPropietario = x.ModuloPropietario,
				.EstadoConvergencia = x.EstadoConvergencia,
				.RequiereRevision = x.RequiereRevision
			}) _
			.ToList()
	End Function

End Module
