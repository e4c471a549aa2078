Namespace Global.Brinofen.BusinessObjects

    Public Class MobileCheckedList
        Inherits List(Of MobileChecked)

        Public Property List As String
        Public Property Detail As String
        Public Property CorrectiveActions As String

    End Class

End Namespace
