Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A DataTable that also carries a checklist, its details and its corrective actions as
    ''' properties, not as columns.
    ''' </summary>
    Public Class MobileCheckedList
        Inherits DataTable

        Public Property List As CheckedList
        Public Property Detail As CheckedListDetailList
        Public Property CorrectiveActions As CheckedListCorrectiveActionList

    End Class

End Namespace
