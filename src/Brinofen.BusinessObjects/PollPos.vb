Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class PollPos

        Public Property DayShiftProcessing As Boolean
        Public Property PollPOSID As Long
        Public Property FilePathName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            DayShiftProcessing = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DayShiftProcessing", Nothing)
            PollPOSID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PollPOSID", Nothing)
            FilePathName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FilePathName", Nothing)
        End Sub

    End Class

End Namespace
