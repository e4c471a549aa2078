' Wraps two GPData queries as shared service calls; each one runs a single query and sends any
' exception through the Enterprise Library "Service Policy". The resulting DataSet then goes to
' ServicesUtility, either to be checked or to have its first row taken.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class GPAllService

    Public Shared Function ByStartDateEndDateOldStartDate(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal oldStartdate As Date) As System.Data.DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = GPData.qryMMSGPAll_ByStartDateEndDateOldStartDate(entityID, startDate, endDate, oldStartdate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow; otherwise the
            ' exception is swallowed and ds stays Nothing, which then reaches the check below.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Callers receive either the DataSet or Nothing, so they must test for Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function


    Public Shared Function SelectGPByStartDateEndDate(ByVal startDate As Date, ByVal endDate As Date, ByVal convert As Integer) As System.Data.DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = GPData.qryMMSGPAll_ByStartDateEndDateNEW(startDate, endDate, convert, "tbGPAll", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ServicesUtility.GetFirstRow(ds)
    End Function

End Class
