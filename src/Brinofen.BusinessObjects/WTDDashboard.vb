Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WTDDashboard

        Public Property FormatDate As String
        Public Property ShowDetails As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads from a DataRow, not a reader, with Nothing as each default. FormatDate can stay
        ''' Nothing, while ShowDetails falls back to False.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            FormatDate = MxDataUtility.TryGetValueFromRow(Of String)(row, "FormatDate", Nothing)
            ShowDetails = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "ShowDetails", Nothing)
        End Sub

    End Class

End Namespace
