' Loads every adjustment reason into a list built from a data-layer reader, which the Using block
' disposes once the list is constructed.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects

Public Class AdjustmentReasonService

    ''' <summary>
    ''' Returns a list of all Adjustment Reasons
    ''' </summary>
    Shared Function ListAll() As Brinofen.BusinessObjects.AdjustmentReasonList
        Dim ts As AdjustmentReasonList = Nothing

        Try
            Using dr As IDataReader = Data.AdjustmentReasonData.qryMMSAdjustmentReason_SelectAll_Reader()
                ts = New AdjustmentReasonList(dr)
            End Using
        Catch ex As Exception
            ' If the policy asks for a rethrow the error propagates; otherwise ts was never
            ' assigned and the method returns Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return ts
    End Function
End Class
