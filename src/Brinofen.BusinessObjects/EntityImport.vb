Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store: its number, name, type, owner and zone.</summary>
    Public Class EntityImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property Entity As String
        Public Property EntityType As String
        Public Property OwnerStoreNumber As String
        Public Property Zone As String
        ''' <summary>
        ''' The constructor does not set the ID fields, so each stays 0 until a caller assigns it.
        ''' </summary>
        Public Property EntityID As Long
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long
        Public Property ZoneID As Long

        ''' <summary>
        ''' Reads the five text fields after the base constructor runs; OwnerStoreNumber and Zone
        ''' are taken as given, with no check.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            Entity = Field(Of String)("Entity")
            EntityType = Field(Of String)("EntityType")
            OwnerStoreNumber = Field(Of String)("OwnerStoreNumber")
            Zone = Field(Of String)("Zone")
        End Sub

    End Class

End Namespace
