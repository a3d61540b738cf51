' Holds one filter value set and a group of one-argument predicates, each returning True when a
' single plan-of-accounts field equals the matching filter member.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports BelneLio
Imports System.Math
Imports GarroRa

Partial Public Class ApiContabilidad


	''' <summary>
	''' Keeps the filter in an instance field instead of parameters, so each function keeps the
	''' one-account, Boolean shape a filtering delegate needs; reassigning Filtro changes what every
	''' predicate accepts.
	''' </summary>
	Friend NotInheritable Class PredicadosPlanCuentas
		''' <summary>
		''' Each function below compares one account field with the matching value in Filtro, so Filtro must
		''' be filled before any of them is used as a predicate.
		''' </summary>
		Public Filtro As FiltroPlanCuentas(Of String, String, String, String, Boolean?, Boolean?, Integer, Boolean?, Boolean?, Boolean?, Boolean?, Boolean?)

		Friend Function FiltrarPorDetalla(c As PlanDeCuentas) As Boolean
			Return c.Detalla = Filtro.Detalla
		End Function

		Friend Function FiltrarPorMovimiento(c As PlanDeCuentas) As Boolean
			Return c.EsdeMovimiento = Filtro.EsDeMovimiento
		End Function

		''' <summary>
		''' The match is exact, so a level-2 filter keeps only level-2 accounts and rejects deeper
		''' ones.
		''' </summary>
		Friend Function FiltrarPorNivel(c As PlanDeCuentas) As Boolean
			Return c.Nivel = Filtro.Nivel
		End Function

		Friend Function FiltrarPorAnticipos(c As PlanDeCuentas) As Boolean
			Return c.EsdeAnticipos = Filtro.EsDeAnticipos
		End Function

		Friend Function FiltrarPorBancos(c As PlanDeCuentas) As Boolean
			Return c.EsdeBancos = Filtro.EsDeBancos
		End Function

		Friend Function FiltrarPorAportes(c As PlanDeCuentas) As Boolean
			Return c.EsdeAportes = Filtro.EsDeAportes
		End Function

		''' <summary>
		''' The account field Disponible is paired with the differently named filter member
		''' EsDisponible.
		''' </summary>
		Friend Function FiltrarPorDisponible(c As PlanDeCuentas) As Boolean
			Return c.Disponible = Filtro.EsDisponible
		End Function

		Friend Function FiltrarPorCentroCostos(c As PlanDeCuentas) As Boolean
			Return c.ManejaCentroCostos = Filtro.ManejaCC
		End Function

	End Class
End Class
