Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one order category ID, read from the OrderCategoryID column of the reader's current
    ''' row; the reader constructor does not call Read, so the caller positions the reader first.
    ''' </summary>
    Public Class OrderCategory

        Public Property OrderCategoryID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            OrderCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderCategoryID", Nothing)
        End Sub

    End Class

End Namespace
