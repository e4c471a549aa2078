Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Data

Namespace Labour

    ''' <summary>Reasons an employee may be absent (leave, sickness...).</summary>
    Public Class EmployeeAbsenceService

        ''' <summary>
        ''' Lists every absence reason by opening a reader on the absence-reason query, mapping its
        ''' rows through RepositoryMapper into AbsenceReason objects and copying them into a new
        ''' collection, closing the reader afterwards.
        ''' </summary>
        Public Shared Function ListAbsenceReasons() As AbsenceReasonCollection
            Dim reasons As New AbsenceReasonCollection
            Using reader As IDataReader = LabourData.qryMMSAbsenceReason_ListAll_Reader()
                reasons.AddRange(Data.RepositoryMapper.ReadList(Of List(Of AbsenceReason))(reader))
            End Using
            Return reasons
        End Function

    End Class

End Namespace
