Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of ordering change lines with no added members.
    ''' </summary>
    <Serializable()>
    Public Class AuditOrderingList
        Inherits List(Of AuditOrdering)
    End Class

End Namespace
