' Lists printers through the printer data layer and hands back the DataSet only when
' ServicesUtility judges it valid.
Imports System.Data.SqlClient
Imports System.Data

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Messages
Imports Brinofen.Data
Imports Brinofen.Data.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class PrinterService

    Public Shared Function ListAll() As DataSet

        Dim dtsResult As DataSet = Nothing
        Try
            dtsResult = PrinterData.qryRENVATECPrinter_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Returns Nothing both for a result that fails the validity check and after an exception
        ' the policy swallowed.
        Return If(ServicesUtility.DataSetValid(dtsResult), dtsResult, Nothing)

    End Function

End Class
