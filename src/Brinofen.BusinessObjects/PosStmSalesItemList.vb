Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A list of PosStmSalesItem rows, built either empty or from a data reader.
    ''' </summary>
    Public Class PosStmSalesItemList
        Inherits List(Of PosStmSalesItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each item, so every remaining row of the reader becomes one
        ''' PosStmSalesItem, in reader order, and includeLinkedObjectData is passed to each.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PosStmSalesItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
