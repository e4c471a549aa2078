Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentCentre

        Public Property EntityID As Long
        Public Property OverrideAvailabilityCheckForProductionOrders As String
        Public Property VendorID As Long
        Public Property Entity As String
        Public Property DefaultPackLeadTime As DateTime
        Public Property DefaultPickLeadTime As DateTime
        Public Property DefaultDispatchLeadTime As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            OverrideAvailabilityCheckForProductionOrders = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OverrideAvailabilityCheckForProductionOrders", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            DefaultPackLeadTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DefaultPackLeadTime", Nothing)
            DefaultPickLeadTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DefaultPickLeadTime", Nothing)
            DefaultDispatchLeadTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DefaultDispatchLeadTime", Nothing)
        End Sub

    End Class

End Namespace
