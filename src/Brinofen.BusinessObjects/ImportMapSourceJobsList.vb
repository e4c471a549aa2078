Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A source system's codes mapped to this system's IDs.</summary>
    Public Class ImportMapSourceJobsList
        Inherits List(Of ImportMapSourceJobs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceJobs(reader))
            End While
        End Sub

        ''' <summary>The ID the source code is mapped to, or Nothing when it has no mapping.</summary>
        Public Function GetJobIDByJobCode(ByVal jobCode As String) As Long?
            Dim mapping As ImportMapSourceJobs = Find(Function(m) String.Equals(m.SourceJobCode, jobCode, StringComparison.OrdinalIgnoreCase))
            If mapping Is Nothing Then Return Nothing
            Return mapping.JobID
        End Function

    End Class

End Namespace
