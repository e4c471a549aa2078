Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DailyProductMix

        Public Property SortOrder As Integer
        Public Property RowHeading As String
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            SortOrder = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "SortOrder", Nothing)
            RowHeading = MxDataUtility.TryGetValueFromRow(Of String)(row, "RowHeading", Nothing)
        End Sub

    End Class

End Namespace
