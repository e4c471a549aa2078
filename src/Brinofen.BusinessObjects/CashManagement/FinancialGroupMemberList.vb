Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMemberList
        Inherits List(Of FinancialGroupMember)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each Read moves the reader to the next row before it is handed to FinancialGroupMember,
        ''' so rows the caller already consumed are not included.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FinancialGroupMember(reader))
            End While
        End Sub

    End Class

End Namespace
