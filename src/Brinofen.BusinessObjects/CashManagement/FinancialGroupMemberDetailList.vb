Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMemberDetailList
        Inherits List(Of FinancialGroupMemberDetail)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one item per remaining row, in reader order. A reader with no rows gives an empty
        ''' list, and a row the caller has already read is skipped.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FinancialGroupMemberDetail(reader))
            End While
        End Sub

    End Class

End Namespace
