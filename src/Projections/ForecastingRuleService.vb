' Reads and writes forecasting rules and their entity assignments through the ForecastingRuleData
' queries, all as Shared members. Every data call sits in a try block whose exceptions go to the
' Enterprise Library "Service Policy"; the exception is rethrown only when the policy says so,
' otherwise the method returns its default of Nothing, -1 or False. Insert, update and delete
' clear the ForecastRules reference cache afterwards, and update, delete and entity assignment
' also clear the rolling forecast cache when the forecasting database setting is on.
' GetRuleByEntityId chains an entity lookup with a rule lookup by ID.
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Brinofen.Common.Utils

Namespace Projections
Public Class ForecastingRuleService
    ''' <summary>
    ''' Created directly on first access and then held in the shared field at the bottom of the
    ''' class, so one instance serves every caller in the process.
    ''' </summary>
    Protected Shared ReadOnly Property ForecastingRollingCacheRepository As Brinofen.Data.Core.Interfaces.Operations.Forecasting.IForecastingRollingCacheRepository
        Get
            If _forecastingCacheRepository Is Nothing Then
                _forecastingCacheRepository = New Data.Core.Operations.Forecasting.ForecastingRollingCacheRepository()
            End If
            Return _forecastingCacheRepository
        End Get
    End Property

    ''' <summary>
    ''' Read from configuration on every access; it decides whether writes also clear the rolling
    ''' forecast cache.
    ''' </summary>
    Private Shared ReadOnly Property EnableForecastingDatabase As Boolean
        Get
            Return ConfigurationService.GetConfigurationBoolean(Brinofen.BusinessObjects.ConfigurationEnum.EnableForecastingDatabase, 0)
        End Get
    End Property

    ''' <summary>
    ''' Wraps GetRuleById in a list, giving an empty list rather than Nothing when the rule is
    ''' missing or the lookup failed and was swallowed.
    ''' </summary>
    Public Shared Function GetRuleListById(ByVal forecastingRuleID As Short) As ForecastingRuleList

        Dim forecastingRuleList As New ForecastingRuleList
        Dim forecastingRule = GetRuleById(forecastingRuleID)
        If Not forecastingRule Is Nothing Then
            forecastingRuleList.Add(forecastingRule)
        End If
        Return forecastingRuleList

    End Function

    Public Shared Function GetRuleById(ByVal forecastingRuleID As Short) As ForecastingRule

        Dim forecastingRule As ForecastingRule = Nothing

        Try
            Using reader As IDataReader = ForecastingRuleData.qryRENVATECForecastingRule_GetByForecastingRuleID_Reader(forecastingRuleID)
                ' Only the first row is read; with no row the method returns Nothing.
                If reader.Read Then
                    forecastingRule = New ForecastingRule(reader)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return forecastingRule

    End Function

    Public Shared Function GetRuleByName(ByVal ruleName As String) As ForecastingRule
        Dim forecastingRule As ForecastingRule = Nothing

        Try
            Using reader As IDataReader = ForecastingRuleData.qryRENVATECForecastingRule_GetRuleByName_Reader(ruleName)
                If reader.Read Then
                    forecastingRule = New ForecastingRule(reader)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return forecastingRule
    End Function

    Public Shared Function GetRuleByEntityId(ByVal entityId As Long) As ForecastingRule

        ' The ID is passed as an entity list string and the default flag is True only for entity
        ' 0. Only the first returned assignment is used, and its ForecastingRuleID costs a second
        ' query through GetRuleById; no rows, or Nothing from a swallowed failure, gives Nothing.
        Dim forecastingRuleEntityList = GetRuleEntityByEntities(entityId.ToString, entityId = 0)
        Dim rule As ForecastingRule = Nothing
        If forecastingRuleEntityList IsNot Nothing AndAlso forecastingRuleEntityList.Count > 0 Then
            rule = GetRuleById(forecastingRuleEntityList(0).ForecastingRuleID)
        End If
        Return rule

    End Function

    Public Shared Function DeleteRule(forecastingRule As Brinofen.BusinessObjects.Projections.ForecastingRule) As Integer

        Dim rowsAffected As Integer = -1

        Try

            rowsAffected = ForecastingRuleData.qryRENVATECForecastingRule_Delete(forecastingRule.ForecastingRuleID)

            ' The rolling cache is cleared only after the delete call returns without throwing, so
            ' a failed delete skips it.
            If EnableForecastingDatabase Then
                ForecastingRollingCacheRepository.ClearAllCacheData()
            End If

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Outside the try, so the ForecastRules reference cache is cleared even when a swallowed
        ' exception left rowsAffected at -1.
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.ForecastRules)

        Return rowsAffected

    End Function

    Public Shared Function InsertRule(forecastingRule As Brinofen.BusinessObjects.Projections.ForecastingRule) As Integer

        Dim rowsAffected As Integer = -1

        Try

            With forecastingRule
                ' Unlike update and delete, insert leaves the rolling forecast cache alone and
                ' clears only the reference cache below.
                rowsAffected = ForecastingRuleData.qryRENVATECForecastingRule_Insert(.Name, .Description, .Interval, .IntervalGrouping, .Weeks, .RemoveHighLow, .UseBudget, .LastYearWeighting, .ForecastingRuleID)
            End With
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.ForecastRules)

        Return rowsAffected

    End Function

    Public Shared Function UpdateRule(forecastingRule As Brinofen.BusinessObjects.Projections.ForecastingRule) As Integer

        Dim rowsAffected As Integer = -1

        Try

            With forecastingRule
                rowsAffected = ForecastingRuleData.qryRENVATECForecastingRule_Update(.ForecastingRuleID, .Name, .Description, .Interval, .IntervalGrouping, .Weeks, .RemoveHighLow, .UseBudget, .LastYearWeighting)
            End With

            If EnableForecastingDatabase Then
                ForecastingRollingCacheRepository.ClearAllCacheData()
            End If

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.ForecastRules)

        Return rowsAffected

    End Function

    Public Shared Function CheckRuleNameExists(ByVal nameToCheck As String, ByVal excludingName As String) As Boolean

        Dim resultValue As Integer

        Try
            ' If the query throws and the policy swallows it, resultValue stays 0 and the name is
            ' reported as not existing.
            resultValue = ForecastingRuleData.qryRENVATECForecastingRule_CheckRuleNameExists_Scalar(nameToCheck, excludingName)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return (resultValue > 0)

    End Function

    Public Shared Function GetRuleEntityByEntities(entityIds As String,
                                                   alwaysReturnDefault As Boolean) As ForecastingRuleEntityList


        Dim forecastingRuleEntityList As ForecastingRuleEntityList = Nothing

        Try
            ' The reader is handed to the list constructor inside the Using block and disposed as
            ' soon as that constructor returns.
            Using reader As IDataReader = ForecastingRuleData.qryRENVATECForecastingRuleEntity_GetByEntities_Reader(entityIds, alwaysReturnDefault)
                forecastingRuleEntityList = New ForecastingRuleEntityList(reader)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return forecastingRuleEntityList

    End Function

    Public Shared Function InsertUpdateRuleEntity(forecastingRuleEnity As ForecastingRuleEntity,
                                                  Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Overload that takes the cache-clearing decision from the EnableForecastingDatabase
        ' setting.
        Return InsertUpdateRuleEntity(forecastingRuleEnity, EnableForecastingDatabase, transaction)
    End Function
    Public Shared Function InsertUpdateRuleEntity(forecastingRuleEnity As ForecastingRuleEntity, enableForecastingDatabaseCache As Boolean,
                                                  Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowCount As Integer = -1

        Try

            With forecastingRuleEnity
                ' EntityIDs is a comma-separated string split into Long IDs; the optional
                ' transaction goes straight to the data call, and the rolling cache is cleared
                ' right after that call, before any commit the caller performs later.
                rowCount = ForecastingRuleData.qryRENVATECForecastingRuleEntity_InsertUpdate(General.SplitIds(Of Long)(.EntityIDs, ","), .UpdateForecastingRuleID, .UpdateCopyEntityID, .UpdateCopyDateEnd, .ForecastingRuleID, .CopyEntityID, .CopyDateEnd, transaction)
            End With

            If enableForecastingDatabaseCache Then
                ForecastingRollingCacheRepository.ClearAllCacheData()
            End If

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

    ''' <summary>
    ''' Determine whether the rule exists for a store/entity id
    ''' </summary>
    ''' <param name="entityId">store id</param>
    ''' <returns>true if the rule exists</returns>
    Public Shared Function CheckRuleExistsForStore(entityId As Long) As Boolean

        Dim rule = GetRuleByEntityId(entityId)
        Return rule IsNot Nothing

    End Function

    ''' <summary>
    ''' Backing field for ForecastingRollingCacheRepository; being Shared, it gives every user of
    ''' this class the same repository.
    ''' </summary>
    Private Shared _forecastingCacheRepository As Data.Core.Interfaces.Operations.Forecasting.IForecastingRollingCacheRepository

End Class
End Namespace
