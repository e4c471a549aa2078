Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one row of the last cost of an in-use item at a store, with the item's code and
    ''' description.
    ''' </summary>
    Public Class LastCostUpdateForInUseItemsDetails

        Public Property StoreNumber As String
        Public Property ItemCode As String
        Public Property ItemDescription As String
        ''' <summary>
        ''' LastPriceChange is kept as text, so sorting by it orders characters, not points in time.
        ''' </summary>
        Public Property LastPriceChange As String
        Public Property LastCost As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the five columns by name from the reader's current row. The caller must already
        ''' have called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            StoreNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StoreNumber", Nothing)
            ItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemCode", Nothing)
            ItemDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemDescription", Nothing)
            LastPriceChange = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastPriceChange", Nothing)
            LastCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastCost", Nothing)
        End Sub

    End Class

End Namespace
