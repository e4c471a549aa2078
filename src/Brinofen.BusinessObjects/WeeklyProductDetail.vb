Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyProductDetail

        Public Property SortOrder As Integer
        Public Property Category As String
        Public Property WeekEndDate As DateTime
        Public Property EntityName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Maps the four columns by name; SortOrder is taken as stored, not derived here, and a
        ''' Nothing default gives 0 for SortOrder, DateTime.MinValue for WeekEndDate and Nothing for
        ''' the two strings.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            SortOrder = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "SortOrder", Nothing)
            Category = MxDataUtility.TryGetValueFromRow(Of String)(row, "Category", Nothing)
            WeekEndDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndDate", Nothing)
            EntityName = MxDataUtility.TryGetValueFromRow(Of String)(row, "EntityName", Nothing)
        End Sub

    End Class

End Namespace
