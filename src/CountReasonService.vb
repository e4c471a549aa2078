' Reads all count reasons through a data reader into a CountReasonList, disposing the reader once
' the list is built.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class CountReasonService

    Public Shared Function ListCountReasons() As Brinofen.BusinessObjects.CountReasonList
        Dim cts As Brinofen.BusinessObjects.CountReasonList = Nothing

        Try
            Using dr As IDataReader = Brinofen.Data.CountReasonData.qryMMSCountReason_ListAll_Reader()
                cts = New Brinofen.BusinessObjects.CountReasonList(dr)
            End Using
        Catch ex As Exception
            ' A handled exception that is not rethrown leaves cts as Nothing, so callers must
            ' allow for a null result.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return cts
    End Function
End Class
