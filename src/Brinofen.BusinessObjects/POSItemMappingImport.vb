Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Links a store's POS item code to a sales item.</summary>
    Public Class POSItemMappingImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property PollCode As String
        Public Property ItemCode As String
        ''' <summary>
        ''' EntityID, PollPOSID and SalesItemID are not filled by the constructor, so they stay 0
        ''' until other code sets them.
        ''' </summary>
        Public Property EntityID As Long
        Public Property PollPOSID As Long
        Public Property SalesItemID As Long

        ''' <summary>
        ''' Fills only the three string codes, after MyBase.New has received the same dictionary.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            PollCode = Field(Of String)("PollCode")
            ItemCode = Field(Of String)("ItemCode")
        End Sub

    End Class

End Namespace
