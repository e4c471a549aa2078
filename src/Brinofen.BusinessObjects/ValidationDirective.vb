Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A validation directive read from an import's header or mapping, by column or element name.</summary>
    Public Class ValidationDirective

        Public Property Name As String
        Public Property Directive As String
        Public Property DirectiveList As List(Of String)

        Public Sub New(ByVal name As String, ByVal directive As String, ByVal directiveList As List(Of String))
            Me.Name = name
            Me.Directive = directive
            Me.DirectiveList = directiveList
        End Sub

    End Class

    ''' <summary>Directives in column order, also found by name.</summary>
    Public Class ValidationDirectiveCollection
        Inherits KeyedCollection(Of String, ValidationDirective)

        Protected Overrides Function GetKeyForItem(ByVal item As ValidationDirective) As String
            Return item.Name
        End Function

    End Class

End Namespace
