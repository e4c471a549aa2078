Imports System.Collections.Generic
Imports System.Linq

Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>
    ''' Lists an object sent from a mobile device as name/value pairs, one per readable public
    ''' property (the queue messages show these as their data source and in their logs).
    ''' </summary>
    Public Module MobileClientItems

        Public Function FromProperties(ByVal source As Object) As List(Of KeyValuePair(Of String, Object))
            Dim items As New List(Of KeyValuePair(Of String, Object))
            If source Is Nothing Then Return items
            For Each prop In source.GetType().GetProperties().Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0 AndAlso p.Name <> "Items")
                items.Add(New KeyValuePair(Of String, Object)(prop.Name, prop.GetValue(source, Nothing)))
            Next
            Return items
        End Function

    End Module

End Namespace
