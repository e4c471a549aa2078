Namespace Global.Brinofen.BusinessObjects

    Public Class LeaveApprovalList
        Inherits List(Of LeaveApproval)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row, one LeaveApproval each and in reader order; a result with no
        ''' rows leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New LeaveApproval(reader))
            End While
        End Sub

    End Class

End Namespace
