Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormStructuredData

        Public Property EntityID As Long
        Public Property DateKey As DateTime
        Public Property ExtraKey As String
        Public Property Contents As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads four columns by name from the reader's current row, so
        ''' EntityDateFormStructuredDataList calls it once per successful Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ' The Nothing argument converts to DateTime.MinValue for DateKey and 0 for EntityID,
            ' and stays a null reference for ExtraKey and Contents.
            DateKey = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DateKey", Nothing)
            ExtraKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ExtraKey", Nothing)
            Contents = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Contents", Nothing)
        End Sub

    End Class

End Namespace
