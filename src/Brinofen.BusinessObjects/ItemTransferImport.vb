Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one imported item transfer. Its fields are read by key from the dictionary it is built
    ''' from, using the base class's Field.
    ''' </summary>
    Public Class ItemTransferImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        ''' <summary>
        ''' The constructor does not fill ItemID, so it stays 0 until something assigns it.
        ''' </summary>
        Public Property ItemID As Long
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property TransferStore As String
        ''' <summary>
        ''' TransferEntityID is not read from values either, so it stays 0 until it is set.
        ''' </summary>
        Public Property TransferEntityID As Long
        Public Property ExternalLinkID As Long
        Public Property Action As String
        Public Property BusinessDay As DateTime
        ''' <summary>
        ''' Quantity is a Double and TotalCost is a Decimal, so a cost per unit computed from them
        ''' comes out as a Double in VB.
        ''' </summary>
        Public Property Quantity As Double
        Public Property TotalCost As Decimal
        Public Property User As String
        Public Property Reason As String
        Public Property Unit As String
        ''' <summary>
        ''' VB requires MyBase.New(values) as the first statement. Every Field call after it looks
        ''' up a key by name.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            ' EntityID is read from values here, but ItemID and TransferEntityID are not.
            EntityID = Field(Of Long)("EntityID")
            StoreNumber = Field(Of String)("StoreNumber")
            TransferStore = Field(Of String)("TransferStore")
            ExternalLinkID = Field(Of Long)("ExternalLinkID")
            Action = Field(Of String)("Action")
            BusinessDay = Field(Of DateTime)("BusinessDay")
            Quantity = Field(Of Double)("Quantity")
            TotalCost = Field(Of Decimal)("TotalCost")
            User = Field(Of String)("User")
            Reason = Field(Of String)("Reason")
            Unit = Field(Of String)("Unit")
        End Sub

    End Class

End Namespace
