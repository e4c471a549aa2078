Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a zone with an entity and also carries the entity's name text and its store number.
    ''' </summary>
    Public Class EntityZone

        ''' <summary>
        ''' ZoneID is an Integer here, while the import classes hold ZoneID as a Long.
        ''' </summary>
        Public Property ZoneID As Integer
        Public Property EntityID As Long
        Public Property Entity As String
        Public Property StoreNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads four columns with the same names from the reader's current row; EntityZoneList
        ''' calls it without the optional flag.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ZoneID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            StoreNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StoreNumber", Nothing)
        End Sub

    End Class

End Namespace
