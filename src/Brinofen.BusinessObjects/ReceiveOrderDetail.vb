Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ReceiveOrderDetail

        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property HasSubstititeItems As String
        Public Property VendorID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ItemID", Nothing)
            HasSubstititeItems = MxDataUtility.TryGetValueFromRow(Of String)(row, "HasSubstititeItems", Nothing)
            VendorID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "VendorID", Nothing)
        End Sub

    End Class

End Namespace
