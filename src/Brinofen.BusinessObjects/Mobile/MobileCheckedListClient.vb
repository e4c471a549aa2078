Imports System.Collections.Generic

Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>
    ''' A checklist completed on a mobile device: the instance, its corrective actions and its
    ''' details, which CheckedListService.ApplyCompletedCheckListFromMobile records together.
    ''' </summary>
    <Serializable()>
    Public Class MobileCheckedListClient

        Public Property Instance As MobileCheckedListInstanceClient
        Public Property CorrectiveActions As New List(Of CheckedListInstanceCorrectiveAction)
        Public Property InstanceDetail As New List(Of CheckedListInstanceDetail)

    End Class

    ''' <summary>
    ''' A checklist instance as a mobile device sends it. ActionItemInstanceID arrives holding the
    ''' action item's ID and ActionDate the day the item was due.
    ''' </summary>
    <Serializable()>
    Public Class MobileCheckedListInstanceClient
        Inherits CheckedListInstance

        Public Property ActionDate As Date?

        Public ReadOnly Property Items As List(Of KeyValuePair(Of String, Object))
            Get
                Return MobileClientItems.FromProperties(Me)
            End Get
        End Property

    End Class

End Namespace
