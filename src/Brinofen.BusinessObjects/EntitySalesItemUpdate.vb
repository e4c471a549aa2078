Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A sales item price change for an entity from an apply date, and how far it has got.</summary>
    Public Class EntitySalesItemUpdate

        ''' <summary>
        ''' Backed by Byte to match the Byte read from the UpdateStatus column, so renumbering a
        ''' member would change how every stored status is read.
        ''' </summary>
        Public Enum EntitySalesItemUpdateStatus As Byte
            Pending = 0
            PreApplied = 1
            Send = 2
            Applied = 3
            Overridden = 4
        End Enum

        Public Enum EntitySalesItemUpdateType As Byte
            ''' <summary>
            ''' Price is the only member, and its value 0 is also what an unset Byte gives.
            ''' </summary>
            Price = 0
        End Enum

        Public Property EntitySalesItemUpdateID As Long
        Public Property EntityID As Long
        Public Property SalesItemID As Long
        Public Property ApplyDate As DateTime
        Public Property UpdateStatus As EntitySalesItemUpdateStatus
        Public Property UpdateType As EntitySalesItemUpdateType
        ''' <summary>
        ''' The three prices are nullable, so a row can leave any of them without a value instead of
        ''' holding a 0 price.
        ''' </summary>
        Public Property SalesUnitPrice As Decimal?
        Public Property SalesUnitPrice2 As Decimal?
        Public Property SalesUnitPrice3 As Decimal?

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            EntitySalesItemUpdateID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntitySalesItemUpdateID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            ApplyDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ApplyDate", Nothing)
            ' The column is read as a Byte and cast with CType, which does no range check: a
            ' stored 7 would give an UpdateStatus that matches no named member.
            UpdateStatus = CType(MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "UpdateStatus", Nothing), EntitySalesItemUpdateStatus)
            UpdateType = CType(MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "UpdateType", Nothing), EntitySalesItemUpdateType)
            ' Reading as Decimal? means an unset price can stay Nothing instead of turning into 0.
            SalesUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal?)(reader, "SalesUnitPrice", Nothing)
            SalesUnitPrice2 = MxDataUtility.TryGetValueFromReader(Of Decimal?)(reader, "SalesUnitPrice2", Nothing)
            SalesUnitPrice3 = MxDataUtility.TryGetValueFromReader(Of Decimal?)(reader, "SalesUnitPrice3", Nothing)
        End Sub

    End Class

End Namespace
