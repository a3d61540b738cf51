' Stand-in for DevExpress.DataAccess (called members only): data-source components that keep what the layout
' sets on them. The SQL and JSON sources are design-time only here: they never connect or load.
Imports System.ComponentModel

Namespace DevExpress.DataAccess

    Public Enum DocumentLoadingBehavior
        LoadSafely
    End Enum

End Namespace

Namespace DevExpress.DataAccess.ObjectBinding

    ''' <summary>Holds the object (or the type, at design time) a report binds to.</summary>
    Public Class ObjectDataSource
        Inherits DevExpress.Utils.DesignComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property DataSource As Object
    End Class

End Namespace

Namespace DevExpress.DataAccess.Sql

    Public Class Table
        Public Property Name As String
    End Class

    Public Class ColumnExpression
        Public Property ColumnName As String
        Public Property Table As Table
    End Class

    Public Class Column
        Public Property Expression As ColumnExpression
    End Class

    Public MustInherit Class SqlQuery
        Public Property Name As String
    End Class

    Public Class SelectQuery
        Inherits SqlQuery
        Public ReadOnly Property Columns As New List(Of Column)
        Public ReadOnly Property Tables As New List(Of Table)
    End Class

    Public Class SqlDataSource
        Inherits DevExpress.Utils.DesignComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ConnectionName As String
        Public Property ResultSchemaSerializable As String
        Public ReadOnly Property Queries As New DevExpress.XtraReports.UI.ItemCollection(Of SqlQuery)
    End Class

End Namespace

Namespace DevExpress.DataAccess.Json

    Public Enum JsonNodeType
        [Object]
        [Property]
    End Enum

    Public Class JsonSchemaNode
        Public Sub New(name As String, selected As Boolean?, nodeType As JsonNodeType, Optional type As Type = Nothing)
        End Sub
        Public ReadOnly Property Nodes As New List(Of JsonSchemaNode)
    End Class

    Public Class JsonDataSource
        Inherits DevExpress.Utils.DesignComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ConnectionName As String
        Public Property Schema As JsonSchemaNode
    End Class

End Namespace

Namespace DevExpress.XtraTabbedMdi

    ''' <summary>A WinForms tab manager left in one report designer; it has no effect on a report.</summary>
    Public Class XtraTabbedMdiManager
        Inherits DevExpress.Utils.DesignComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property MdiParent As Object
    End Class

End Namespace
