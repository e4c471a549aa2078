Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one row that pairs an item and an ExtraKey string with a Contents string.
    ''' </summary>
    Public Class ItemFormStructuredData

        Public Property ItemID As Long
        Public Property ExtraKey As String
        Public Property Contents As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the three columns by name from the row the reader is already on, so Read must
        ''' already have returned True.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            ExtraKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ExtraKey", Nothing)
            Contents = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Contents", Nothing)
        End Sub

    End Class

End Namespace
