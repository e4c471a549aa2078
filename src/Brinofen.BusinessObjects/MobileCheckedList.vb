Namespace Global.Brinofen.BusinessObjects

    Public Class MobileCheckedList
        Inherits DataTable

        Public Property List As String
        Public Property Detail As String
        Public Property CorrectiveActions As String

    End Class

End Namespace
