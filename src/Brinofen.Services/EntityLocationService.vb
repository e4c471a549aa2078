Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The named places in a store where stock is kept and counted.</summary>
Public Class EntityLocationService

    ''' <summary>
    ''' Takes ownership of the reader and disposes it in its Using block, so callers pass a freshly
    ''' opened reader and must not touch it afterwards. A query with no rows gives an empty list
    ''' rather than Nothing.
    ''' </summary>
    Private Shared Function ReadLocations(ByVal reader As IDataReader) As EntityLocationList
        Dim locations As New EntityLocationList
        Using reader
            While reader.Read()
                ' CLng and CStr do not map DBNull to a default, so a null in any of these three
                ' columns throws.
                locations.Add(New EntityLocation With {.EntityLocationID = CLng(reader("EntityLocationID")), .EntityID = CLng(reader("EntityID")), .LocationType = CStr(reader("LocationType"))})
            End While
        End Using
        Return locations
    End Function

    Public Shared Function ListByEntity(ByVal entityID As Long) As EntityLocationList
        Return ReadLocations(EntityLocationData.qryMMSEntityLocation_ListByEntityID_Reader(entityID, Nothing))
    End Function

    ''' <summary>The entity's location with the name; Nothing when it has none.</summary>
    Public Shared Function GetByEntityLocation(ByVal entityID As Long, ByVal location As String, ByVal transaction As SqlTransaction) As EntityLocation
        ' Every row is read into the list before FirstOrDefault runs. If the query returns several
        ' rows, the first one wins.
        Return ReadLocations(EntityLocationData.qryMMSEntityLocation_GetByEntityLocation_Reader(entityID, location, transaction)).FirstOrDefault()
    End Function

End Class
