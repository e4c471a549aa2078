Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Administration.Entity
Imports Brinofen.BusinessObjects.MxEnums

Namespace Global.Brinofen.Data.Core.Interfaces.Administration.Entity

    Public Interface IDaySegmentRepository
        Function GetDaySegmentByDescription(ByVal daySegment As Object, ByVal entityID As Object) As DaySegment
    End Interface

End Namespace
