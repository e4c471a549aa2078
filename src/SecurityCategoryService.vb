' Fetches all security categories through SecurityCategoryData, routing failures through the
' "Service Policy" exception policy. Returns the DataSet only when ServicesUtility.DataSetValid
' accepts it, otherwise Nothing.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SecurityCategoryService

    Public Shared Function SecurityCatgeory_SelectAll() As DataSet

        Dim ds As DataSet = Nothing
        Try
            ds = SecurityCategoryData.qryMMSSecurityCategory_SelectAll()

        Catch exception As Exception
            ' A swallowed error leaves ds as Nothing, which also ends in a Nothing result.
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

End Class
