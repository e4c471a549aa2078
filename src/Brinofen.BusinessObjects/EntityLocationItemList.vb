Namespace Global.Brinofen.BusinessObjects

    Public Class EntityLocationItemList
        Inherits List(Of EntityLocationItem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes includeLinkedObjectData unchanged to each EntityLocationItem and calls Read until
        ''' it returns False, giving one item per remaining record.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New EntityLocationItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
