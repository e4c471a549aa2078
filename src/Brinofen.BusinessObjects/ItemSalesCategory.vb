Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one item sales category: its numeric key and its text.
    ''' </summary>
    Public Class ItemSalesCategory

        Public Property ItemSalesCategoryID As Long
        Public Property ItemSalesCategory As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads both columns by name from the reader's current row, which the caller must already
        ''' have moved to with Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemSalesCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemSalesCategoryID", Nothing)
            ItemSalesCategory = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemSalesCategory", Nothing)
        End Sub

    End Class

End Namespace
