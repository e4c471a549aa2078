Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of the job mapping: a source system's job code and the job ID it maps to, under one
    ''' ImportMapSourceID and ImportEntityID.
    ''' </summary>
    Public Class ImportMapSourceJobs

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceJobCode As String
        Public Property JobID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row, so the caller must call reader.Read first, as
        ''' ImportMapSourceJobsList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ImportMapSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceID", Nothing)
            ImportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportEntityID", Nothing)
            ' ImportMapSourceJobsList.GetJobIDByJobCode compares this code case-insensitively
            ' against incoming job codes.
            SourceJobCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceJobCode", Nothing)
            JobID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "JobID", Nothing)
        End Sub

    End Class

End Namespace
