' Saves and reads the sales summary column layout for an entity through the data layer, with
' exceptions routed to the "Service Policy" handler and rethrown only when it says so.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects


Public Class SalesSummaryColumnsService

#Region " Public Methods "

    Public Shared Function Insert(ByVal entityID As Integer, ByVal listOfcolumnType As String, ByVal listOfformulaID As String, ByVal listOffieldName As String, ByVal listOfposition As String, ByVal usage As String) As Integer
        Dim returnValue As Integer = -1

        Try
            ' The column types, formula IDs, field names and positions each arrive as a single
            ' string and are handed to the data routine unchanged; a swallowed failure returns -1.
            returnValue = Brinofen.Data.SalesSummaryData.qryRENVATECSalesSummaryColumns_Insert(entityID, listOfcolumnType, listOfformulaID, listOffieldName, listOfposition, usage, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function ListByUsage(ByVal usage As String, ByVal entityId As Integer) As SalesSummaryColumnsList
        Dim oSalesSummaryColumnsList As SalesSummaryColumnsList = Nothing

        Try
            ' The data call takes the entity ID before the usage, the reverse of this method's
            ' parameter order; Nothing is returned if the policy swallows an error.
            Using reader As IDataReader = Brinofen.Data.SalesSummaryData.qryRENVATECSalesSummaryColumns_ListByUsage_Reader(entityId, usage, Nothing)
                oSalesSummaryColumnsList = New SalesSummaryColumnsList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return oSalesSummaryColumnsList
    End Function

#End Region


End Class
