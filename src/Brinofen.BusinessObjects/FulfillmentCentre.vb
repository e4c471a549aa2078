Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An entity that fulfils orders: the vendor it supplies as, and its default pick, pack and dispatch lead times in seconds.</summary>
    Public Class FulfillmentCentre

        ''' <summary>
        ''' Integer here and in FulfillmentOrder.FulfillmentCentreID, while EntityID and VendorID
        ''' are Long.
        ''' </summary>
        Public Property FulfillmentCentreID As Integer
        Public Property EntityID As Long
        ''' <summary>
        ''' Entity holds the Entity column's text next to the numeric EntityID.
        ''' </summary>
        Public Property Entity As String
        Public Property VendorID As Long
        ''' <summary>
        ''' Lead times are whole seconds, so a DefaultPickLeadTime of 5400 is 90 minutes; Nothing as
        ''' the fallback gives 0.
        ''' </summary>
        Public Property DefaultPickLeadTime As Integer
        Public Property DefaultPackLeadTime As Integer
        Public Property DefaultDispatchLeadTime As Integer
        Public Property OverrideAvailabilityCheckForProductionOrders As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row; FulfillmentCentreList calls Read before each one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            FulfillmentCentreID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FulfillmentCentreID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            DefaultPickLeadTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DefaultPickLeadTime", Nothing)
            DefaultPackLeadTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DefaultPackLeadTime", Nothing)
            DefaultDispatchLeadTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DefaultDispatchLeadTime", Nothing)
            ' Nothing as a Boolean fallback is False, so the override falls back to off.
            OverrideAvailabilityCheckForProductionOrders = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "OverrideAvailabilityCheckForProductionOrders", Nothing)
        End Sub

    End Class

End Namespace
