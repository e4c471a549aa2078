Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ReportCustom

        Public Property ZoneID As Long?
        Public Property CustomReportName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' ZoneID is nullable, so a report can have no zone. For Long?, the Nothing passed as
            ' the last argument is a null value rather than 0.
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "ZoneID", Nothing)
            CustomReportName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CustomReportName", Nothing)
        End Sub

    End Class

End Namespace
