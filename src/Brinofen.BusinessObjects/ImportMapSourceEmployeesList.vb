Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A source system's codes mapped to this system's IDs.</summary>
    Public Class ImportMapSourceEmployeesList
        Inherits List(Of ImportMapSourceEmployees)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceEmployees(reader))
            End While
        End Sub

        ''' <summary>The ID the source code is mapped to, or Nothing when it has no mapping.</summary>
        Public Function GetUserIDByEmployeeCode(ByVal employeeCode As String) As Long?
            Dim mapping As ImportMapSourceEmployees = Find(Function(m) String.Equals(m.SourceEmployeeCode, employeeCode, StringComparison.OrdinalIgnoreCase))
            If mapping Is Nothing Then Return Nothing
            Return mapping.UserID
        End Function

    End Class

End Namespace
