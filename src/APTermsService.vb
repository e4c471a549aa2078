' Fetches every AP terms row as a DataSet through the data layer, sends any failure to the
' "Service Policy" handler, and returns Nothing when ServicesUtility.DataSetValid rejects the set.
Imports System.Data.SqlClient
Imports System.Data
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class APTermsService

    Public Shared Function ListAll() As DataSet
        Dim resultDs As DataSet
        Dim dataSet As DataSet = Nothing
        Try
            dataSet = APTermsData.qryMMSAPTerms_ListAll("table0")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(dataSet) Then
            resultDs = dataSet
        Else
            resultDs = Nothing
        End If
        Return resultDs
    End Function
End Class
