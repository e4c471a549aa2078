Namespace Global.Brinofen.BusinessObjects.BaseSystem

    Public Class EmployeePromotionHistoryList
        Inherits List(Of EmployeePromotionHistory)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Each successful Read positions the reader on a row that the EmployeePromotionHistory
            ' constructor reads; the loop ends when Read returns False.
            While reader.Read()
                Add(New EmployeePromotionHistory(reader))
            End While
        End Sub

    End Class

End Namespace
