Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityLocationItem

        Public Property EntityLocationItemID As Long
        Public Property EntityLocationID As Long
        Public Property ItemID As Long
        ''' <summary>
        ''' An Integer, unlike the Long IDs around it.
        ''' </summary>
        Public Property TravelPath As Integer
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current record's five columns through ReadField into Long and Integer
        ''' properties; the reader must already be on a record.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityLocationItemID = ReadField(reader, "EntityLocationItemID")
            EntityLocationID = ReadField(reader, "EntityLocationID")
            ItemID = ReadField(reader, "ItemID")
            TravelPath = ReadField(reader, "TravelPath")
            EntityID = ReadField(reader, "EntityID")
        End Sub

    End Class

End Namespace
