Imports System.Data.SqlClient
Imports System.Configuration
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Labour
Imports Brinofen.Services.Interfaces.Labour.Models.Requests
Imports Brinofen.Contracts
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.BaseSystem.Rules
Imports Brinofen.Services.Interfaces.Labour.Models.Responses

Namespace Interfaces.Labour
    Public Interface IAttendShiftService
        Function AutoUpdate(attendShiftID As Int64) As Integer
        Sub CleanUpAssociatedLabourRecords(attendShiftID As Int64)
    End Interface
End Namespace
