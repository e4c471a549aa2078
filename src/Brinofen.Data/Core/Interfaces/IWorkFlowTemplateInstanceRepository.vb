Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Core.BusinessObjects

Namespace Global.Brinofen.Data.Core.Interfaces

    Public Interface IWorkFlowTemplateInstanceRepository
        ''' <summary>
        ''' Both methods return a non-nullable Date per entity, so an entity with no matching
        ''' instance still yields a Date value, never a null.
        ''' </summary>
        Function GetMostRecentCompleteWorkFlowInstanceBusinessDay(ByVal entityId As Long) As Date
        Function GetOldestIncompleteWorkFlowInstanceBusinessDay(ByVal entityId As Long) As Date
    End Interface

End Namespace
