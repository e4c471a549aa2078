Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentState

        Public Property Backorder As String
        Public Property Committed As String
        Public Property Ordered As String
        Public Property InProgress As String
        Public Property Packing As String
        Public Property Complete As String
        Public Property Rejected As String
        Public Property Released As String
        Public Property Approved As Boolean

    End Class

End Namespace
