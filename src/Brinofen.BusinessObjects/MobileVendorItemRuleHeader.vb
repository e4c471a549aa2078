Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A vendor item rule's Id and apply date with its vendor codes and zone IDs; the three lists
    ''' stay Nothing until assigned.
    ''' </summary>
    <Serializable()>
    Public Class MobileVendorItemRuleHeader

        Public Property ApplyDate As DateTime
        Public Property Id As Integer
        Public Property VendorCodes As List(Of String)
        Public Property CurrentlyInZoneIds As List(Of Integer)
        Public Property RemovedFromZoneIds As List(Of Integer)

    End Class

End Namespace
