Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable so instances can go through .NET serialization; every property is a
    ''' String, a Long or a nullable Long.
    ''' </summary>
    <Serializable()>
    Public Class Entity

        ''' <summary>
        ''' VB lets a property share its class's name; inside this class the name Entity refers to
        ''' this property.
        ''' </summary>
        Public Property Entity As String
        ''' <summary>
        ''' Declared as Long? so the value can be Nothing rather than 0, unlike the other IDs.
        ''' </summary>
        Public Property CalendarID As Long?
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row only, so Read must already have returned True.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            CalendarID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "CalendarID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            StoreNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StoreNumber", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeID", Nothing)
            OwnerEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityID", Nothing)
        End Sub

        ''' <summary>
        ''' Reads the same six columns as the reader constructor, but from a DataRow, so objects
        ''' built either way carry the same fields.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
            CalendarID = MxDataUtility.TryGetValueFromRow(Of Long?)(row, "CalendarID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            StoreNumber = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreNumber", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityTypeID", Nothing)
            OwnerEntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "OwnerEntityID", Nothing)
        End Sub

    End Class

End Namespace
