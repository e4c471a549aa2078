' Fetches sales grouped by tender type for one entity between two dates through
' TenderTypeSalesExportData, and returns the resulting DataSet or Nothing.
Imports Brinofen.Common
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TenderTypeSalesExportService

    Public Shared Function GetSalesTenderTypes(ByVal entityID As Int64,
                                            ByVal startDate As DateTime,
                                            ByVal endDate As DateTime) As DataSet


        Dim resultDataSet As DataSet = Nothing
        ' Name given to the result table inside the DataSet.
        Const TABLE_NAME As String = "table0"

        Try
            resultDataSet = TenderTypeSalesExportData.qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance(entityID,
                                                                   startDate,
                                                                   endDate,
                                                                   TABLE_NAME,
                                                                   Nothing,
                                                                   Nothing,
                                                                   0,
                                                                   False)

        Catch ex As Exception
            ' If the policy absorbs the exception, resultDataSet stays Nothing and is passed to
            ' the validity check below.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Results that fail ServicesUtility.DataSetValid come back as Nothing, so callers must
        ' check for Nothing rather than for an empty DataSet.
        If ServicesUtility.DataSetValid(resultDataSet) Then
            Return resultDataSet
        Else
            Return Nothing
        End If

    End Function
End Class
