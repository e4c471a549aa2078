Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Administration.Entity
Imports Brinofen.BusinessObjects.MxEnums
Imports Brinofen.Data.Core.Interfaces.Administration.Entity

Namespace Global.Brinofen.Data.Core.Administration.Entity

    Partial Public Class DaySegmentRepository
        Implements IDaySegmentRepository

        Public Function GetDaySegmentByDescription(ByVal daySegment As String, ByVal entityID As Long) As DaySegment Implements IDaySegmentRepository.GetDaySegmentByDescription
            ' The parameter names come as one comma-separated string, and the values that follow
            ' must be given in the same order: daySegment first, entityID second.
            Using reader As IDataReader = DataUtility.ExecuteReader("DaySegment_GetDaySegmentByDescription", RepositoryMapper.Parameters("daySegment,entityID", daySegment, entityID))
                ' The Return is evaluated before Using disposes the reader, so ReadObject must
                ' finish building the DaySegment from the reader. The reader is disposed even if
                ' ReadObject throws.
                Return RepositoryMapper.ReadObject(Of DaySegment)(reader)
            End Using
        End Function
    End Class

End Namespace
