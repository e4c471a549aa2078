Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Data.Core.Interfaces

Namespace Global.Brinofen.Data.Core

    Partial Public Class WorkFlowTemplateInstanceRepository
        Implements IWorkFlowTemplateInstanceRepository

        ''' <summary>
        ''' Returns two business days for an entity's workflow instances: the most recent complete
        ''' one and the oldest incomplete one. Each scalar goes through CDate, so a Nothing result
        ''' becomes Date.MinValue instead of raising an error, while a DBNull result throws
        ''' InvalidCastException. A caller that needs to detect a missing instance should compare
        ''' the result against Date.MinValue.
        ''' </summary>
        Public Function GetMostRecentCompleteWorkFlowInstanceBusinessDay(ByVal entityId As Long) As Date Implements IWorkFlowTemplateInstanceRepository.GetMostRecentCompleteWorkFlowInstanceBusinessDay
            Return CDate(DataUtility.ExecuteScalar("WorkFlowTemplateInstance_GetMostRecentCompleteWorkFlowInstanceBusinessDay", RepositoryMapper.Parameters("entityId", entityId)))
        End Function

        Public Function GetOldestIncompleteWorkFlowInstanceBusinessDay(ByVal entityId As Long) As Date Implements IWorkFlowTemplateInstanceRepository.GetOldestIncompleteWorkFlowInstanceBusinessDay
            Return CDate(DataUtility.ExecuteScalar("WorkFlowTemplateInstance_GetOldestIncompleteWorkFlowInstanceBusinessDay", RepositoryMapper.Parameters("entityId", entityId)))
        End Function
    End Class

End Namespace
