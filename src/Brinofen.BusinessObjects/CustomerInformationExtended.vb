Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A customer's extended details: the store (or, with a tenant, the external entity) it belongs to.</summary>
    <Serializable()>
    Public Class CustomerInformationExtended

        Public Property CustomerInformationID As Long
        Public Property EntityID As Long
        Public Property TenantID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            CustomerInformationID = ReadField(record, "CustomerInformationID")
            EntityID = ReadField(record, "EntityID")
            TenantID = ReadField(record, "TenantID")
        End Sub

    End Class

End Namespace
