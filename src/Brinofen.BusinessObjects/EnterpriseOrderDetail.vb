Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderDetail

        Public Property EnterpriseOrderDetailID As Long
        ''' <summary>
        ''' Quantity is a Decimal, so fractional amounts are kept exactly.
        ''' </summary>
        Public Property Quantity As Decimal
        ''' <summary>
        ''' EntityID and ItemID are plain Long keys; nothing here loads the entity or the item.
        ''' </summary>
        Public Property EntityID As Long
        Public Property ItemID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row; EnterpriseOrderDetailList calls Read before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EnterpriseOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EnterpriseOrderDetailID", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
        End Sub

    End Class

End Namespace
