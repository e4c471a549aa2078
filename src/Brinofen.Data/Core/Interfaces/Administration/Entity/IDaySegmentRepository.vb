Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Administration.Entity
Imports Brinofen.BusinessObjects.MxEnums

Namespace Global.Brinofen.Data.Core.Interfaces.Administration.Entity

    Public Interface IDaySegmentRepository
        ''' <summary>
        ''' Looks up one DaySegment by its description text within a single entityID; matching rules
        ''' and the result when nothing matches are left to implementations.
        ''' </summary>
        Function GetDaySegmentByDescription(ByVal daySegment As String, ByVal entityID As Long) As DaySegment
    End Interface

End Namespace
