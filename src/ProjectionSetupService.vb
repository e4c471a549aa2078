' Loads the projection setup for one entity and date as a single DataSet and gives its six result
' tables fixed names for callers to look up.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Public Class ProjectionSetupService

    Public Shared Function GetAllDetails(ByVal entityid As Int32, ByVal dt As Date) As DataSet

        Dim projectionSetupData As DataSet = Nothing

        Try
            ' The query takes the date before the entity id, the reverse of this method's
            ' parameters. The renames below need at least six tables in this order, and a shorter
            ' result throws IndexOutOfRangeException into the catch.
            projectionSetupData = qryMMSProjectionSetup_GetAllData(dt, entityid, "table0", Nothing, Nothing, 0, False)
            projectionSetupData.Tables(0).TableName = "tbProjection"
            projectionSetupData.Tables(1).TableName = "tbProjectionCooker"
            projectionSetupData.Tables(2).TableName = "tbProjectionCookerTime"
            projectionSetupData.Tables(3).TableName = "tbProjectionItem"
            projectionSetupData.Tables(4).TableName = "tbProjectionPLUMappings"
            projectionSetupData.Tables(5).TableName = "tbProjectionData"
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns Nothing whenever DataSetValid reports false, so callers must test for Nothing.
        If DataSetValid(projectionSetupData) Then
            Return projectionSetupData
        Else
            Return Nothing
        End If
    End Function

End Class
