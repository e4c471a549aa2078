Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of the store mapping: a source system's store number and the entity ID it maps to,
    ''' under one ImportMapSourceID and ImportEntityID.
    ''' </summary>
    Public Class ImportMapSourceEntity

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceStoreNumber As String
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the row the reader is already on, so the caller must call reader.Read first,
        ''' as ImportMapSourceEntityList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ImportMapSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceID", Nothing)
            ImportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportEntityID", Nothing)
            ' ImportMapSourceEntityList.GetEntityIDByStoreNumber compares this number
            ' case-insensitively against incoming store numbers.
            SourceStoreNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceStoreNumber", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
        End Sub

    End Class

End Namespace
