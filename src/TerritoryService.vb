' Fetches the territories for one country as a DataSet whose table is named tbTerritories, and
' returns Nothing if the Service Policy swallows an exception.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TerritoryService

    Public Shared Function GetByCountry(ByVal country As String) As DataSet

        Dim dts As DataSet = Nothing
        Try


            dts = TerritoryData.qryRENVATECTerritory_GetByCountry(country, "tbTerritories")

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return dts

    End Function

End Class
