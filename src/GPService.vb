' Exposes two GPData queries scoped to one entity and a date range, with the same pattern as
' GPAllService. Valid returns the whole DataSet or Nothing, while
' SelectGPByStartDateEndDateCurrency returns a single row.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class GPService

    Public Shared Function Valid(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As System.Data.DataSet

        Dim ds As DataSet = Nothing
        Try
            ds = GPData.qryMMSGP_Valid(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' If the policy does not ask for a rethrow, the error is dropped and ds remains
            ' Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function SelectGPByStartDateEndDateCurrency(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal convert As Integer) As System.Data.DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = GPData.qryMMSGP_ByStartDateEndDateCurrency(entityID, startDate, endDate, convert, "tbGP", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' The convert argument is passed straight to the query, and only the first row of the
        ' result is returned.
        Return ServicesUtility.GetFirstRow(ds)

    End Function

End Class
