Namespace Global.Brinofen.BusinessObjects.ProductManager

    ''' <summary>
    ''' Holds one vendor item's order status. Nothing shown here fills it, so each property starts
    ''' at its default: 0, Nothing, False, or no value for the nullable dates.
    ''' </summary>
    Public Class VendorEntityItemStatus

        Public Property VendorEntityItemID As Long
        Public Property ItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        Public Property VendorCode As String
        Public Property IntroductionDate As Date?
        Public Property DiscontinueDate As Date?
        Public Property RestrictedOrder As Integer
        Public Property Status As String
        Public Property CanOrder As Boolean

        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' A plain list with only a parameterless constructor and no loader of its own.
    ''' </summary>
    Public Class VendorEntityItemStatusList
        Inherits List(Of VendorEntityItemStatus)

        Public Sub New()
        End Sub

    End Class

End Namespace
