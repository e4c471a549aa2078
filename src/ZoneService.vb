' Reads, inserts and deletes zones, returning them as DataSets, ZoneList collections or single
' Zone objects. Several list methods can append a synthetic "All Stores" zone with ID 0, named
' from the ZoneEnum description held in _allStoresZone. Insert and delete write a Management audit
' entry through the private Audit helper. Every public method routes exceptions through the
' "Service Policy" exception policy, so when that policy does not rethrow, callers get Nothing or
' -1 instead of an exception.
Imports Brinofen.BusinessObjects
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ZoneService

    ''' <summary>
    ''' Set once, when the class is first used, from the EnumDescription on AllStores, which gives
    ''' the synthetic zone the name "All Stores".
    ''' </summary>
    Private Shared _allStoresZone As String = EnumUtils(Of ZoneEnum).GetDescription(ZoneEnum.AllStores)

#Region " Enums "

    Public Enum ZoneEnum
        <EnumDescription("All Stores")> AllStores
        <EnumDescription("All Stores And Zones")> AllStoresAndZones
    End Enum

#End Region

#Region "Adds"

    ''' <summary>
    ''' Builds the synthetic row in the first table with ZoneId 0 and the All Stores name. It sets
    ''' only the columns that exist, so it works with whatever column set the zone queries return.
    ''' </summary>
    Private Shared Sub AddAllStoresZone(ByVal ds As DataSet, ByVal ZoneTypeId As Integer, ByVal ZoneType As String)

        Dim dr As DataRow = ds.Tables(0).NewRow
        If ds.Tables(0).Columns.Contains("ZoneId") Then
            dr("ZoneId") = 0
        End If
        If ds.Tables(0).Columns.Contains("Zone") Then
            dr("Zone") = _allStoresZone
        End If
        If ds.Tables(0).Columns.Contains("ZoneTypeId") Then
            dr("ZoneTypeId") = ZoneTypeId
        End If
        If ds.Tables(0).Columns.Contains("ZoneType") Then
            dr("ZoneType") = ZoneType
        End If

        ' The row goes in after the query rows, so it ends up last in the table.
        ds.Tables(0).Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' ZoneList counterpart of the DataSet version, which adds a Zone with ID 0 and the All Stores
    ''' name to the end of the list.
    ''' </summary>
    Private Shared Sub AddAllStoresZone(ByVal zoneList As ZoneList, ByVal zoneType As String, ByVal zoneTypeID As Integer)

        zoneList.Add(New Zone(0, _allStoresZone, zoneType, zoneTypeID, Nothing))

    End Sub

#End Region

#Region "Selects"

    Public Shared Function [Zone_SelectByZoneType](ByVal zoneType As String, Optional ByVal includeAllStoresZone As Boolean = True) As DataSet

        Dim ds As DataSet = Nothing
        Dim dsReturn As DataSet

        Try

            ds = ZoneData.qryRENVATECZone_SelectByZoneType(zoneType, "table0", Nothing, Nothing, 0, False)

            If includeAllStoresZone Then
                ' The synthetic row gets ZoneTypeId 0 but carries the requested zone type name.
                AddAllStoresZone(ds, 0, zoneType)
            End If

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' When DataSetValid rejects the result, the method returns Nothing rather than an empty
        ' DataSet.
        If ServicesUtility.DataSetValid(ds) Then
            dsReturn = ds
        Else
            dsReturn = Nothing
        End If

        Return dsReturn

    End Function

    Public Shared Function SelectZoneListByZoneType(ByVal zoneType As String, Optional ByVal includeAllStoresZone As Boolean = True) As ZoneList

        Dim zoneList As ZoneList = Nothing

        Try

            ' The list is built and the synthetic zone added while the reader is open. The Using
            ' block disposes the reader when it ends, even on error.
            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectByZoneType_Reader(zoneType, Nothing)

                zoneList = New ZoneList(reader)

                If includeAllStoresZone Then
                    AddAllStoresZone(zoneList, zoneType, 0)
                End If

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zoneList

    End Function

    ''' <summary>
    ''' Runs the same query as SelectZoneListByZoneTypeID, but adds no synthetic zone and does no
    ''' user filtering.
    ''' </summary>
    Public Shared Function SelectByZoneTypeID(ByVal zoneTypeID As Integer) As ZoneList

        Dim zoneList As ZoneList = Nothing
        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectByZoneTypeID_Reader(zoneTypeID, Nothing)

                zoneList = New ZoneList(reader)

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zoneList

    End Function

    ''' <summary>
    ''' Builds the result in a fresh list, so the synthetic zone, when requested, comes first,
    ''' unlike the other list methods, which add it last. When userId is above 0, a zone is kept
    ''' only if EntityZoneService lists at least one entity for it and that user, which costs one
    ''' lookup per zone. For example, userId 0 returns the synthetic zone plus every row, while
    ''' userId 5 drops the zones with no entities for user 5.
    ''' </summary>
    Public Shared Function SelectZoneListByZoneTypeID(ByVal zoneTypeID As Integer, Optional ByVal includeAllStoresZone As Boolean = True,
       Optional ByVal userId As Long = 0, Optional ByVal checkStoreOfAllStatus As Boolean = False) As ZoneList

        Dim zoneList As ZoneList = Nothing
        Dim rawZoneList As ZoneList = Nothing
        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectByZoneTypeID_Reader(zoneTypeID, Nothing)

                rawZoneList = New ZoneList(reader)
                zoneList = New ZoneList

                If includeAllStoresZone Then
                    ' Here the synthetic zone has no zone type name but carries the requested
                    ' zoneTypeID.
                    AddAllStoresZone(zoneList, Nothing, zoneTypeID)
                End If

                If userId > 0 Then

                    For Each Zone As Zone In rawZoneList
                        ' checkStoreOfAllStatus is passed straight to the entity lookup, and the
                        ' synthetic zone added above is never filtered.
                        If EntityZoneService.ListEntityByZoneID(Zone.ZoneId, userId, checkStoreOfAllStatus).Count > 0 Then zoneList.Add(Zone)
                    Next
                Else

                    zoneList.AddRange(rawZoneList)

                End If

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zoneList

    End Function

    ''' <summary>
    ''' The optional transaction lets the lookup run inside a caller's transaction. Only the first
    ''' row is read, and no match gives Nothing.
    ''' </summary>
    Public Shared Function GetZoneByID(ByVal zoneID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Zone

        Dim zone As Zone = Nothing

        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_GetByID_Reader(zoneID, transaction)
                If reader.Read() Then
                    zone = New Zone(reader)
                End If
            End Using


        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zone

    End Function

    Public Shared Function GetZoneByExtRefID(ByVal zoneExtRefID As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Zone

        Dim zone As Zone = Nothing

        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_GetByExtRefID_Reader(zoneExtRefID, transaction)
                If reader.Read() Then
                    zone = New Zone(reader)
                End If
            End Using


        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zone

    End Function

    ''' <summary>
    ''' Takes no zone type, so when the same name exists under several types, the first row the
    ''' query returns wins.
    ''' </summary>
    Public Shared Function GetZoneByName(ByVal zone As String) As Zone

        Dim newZone As Zone = Nothing

        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectByZone_Reader(zone, Nothing)
                If reader.Read() Then
                    newZone = New Zone(reader)
                End If
            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return newZone

    End Function

    Public Shared Function GetZoneByNameAndZoneType(ByVal zone As String, ByVal zoneType As String) As Zone

        Dim newZone As Zone = Nothing

        Try

            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectByZoneAndType_Reader(zone, zoneType, Nothing)
                If reader.Read() Then
                    newZone = New Zone(reader)
                End If
            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return newZone

    End Function

    ''' <summary>
    ''' Only the zone type "Labour" has a default, the zone named "Default" of that type. Any other
    ''' type, including Nothing, returns Nothing without running a query.
    ''' </summary>
    Public Shared Function GetDefaultZoneByZoneType(ByVal zoneType As String) As Zone

        Select Case zoneType
            Case "Labour"
                Return GetZoneByNameAndZoneType("Default", zoneType)
            Case Else
                Return Nothing
        End Select

    End Function

    Public Shared Function [SelectByZone](ByVal zone As String) As DataSet

        Dim ds As DataSet = Nothing
        Dim dsReturn As DataSet

        Try
            ds = ZoneData.qryRENVATECZone_SelectByZone(zone, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            dsReturn = ds
        Else
            dsReturn = Nothing
        End If

        Return dsReturn

    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' The zone and its type are read first so the audit text can still name them after the row is
    ''' deleted. If the delete throws, no audit entry is written.
    ''' </summary>
    Public Shared Function DeleteZone(ByVal zoneId As Integer) As Integer

        Dim retVal As Integer = -1
        Dim zone As Zone
        Dim zoneType As ZoneType

        Try
            zone = ZoneService.GetZoneByID(zoneId)
            zoneType = ZoneTypeService.GetZoneTypeByZoneTypeID(zone.ZoneTypeId, Nothing)

            retVal = ZoneData.qryRENVATECZone_Delete(zoneId, Nothing, 0, False)

            Audit(AuditItem.AuditEvent.ZoneDeleted, String.Format("{0} Zone Deleted", zone.Zone),
                  String.Format("Zone {0} ({1}) Deleted from Zone Type {2} ({3})", zone.Zone, zoneId, zoneType.ZoneType, zoneType.ZoneTypeId))
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal

    End Function

#End Region

#Region "Inserts"

    Public Shared Function InsertZone(ByVal zone As String, ByVal zoneTypeID As Integer, ByRef zoneID As Integer, Optional shortName As String = "", Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim retVal As Integer = -1
        Dim zoneType As ZoneType
        Try

            ' zoneID is passed by reference to the insert call, and the audit message below uses
            ' its value after that call. The zone type lookup does not use the caller's
            ' transaction.
            retVal = ZoneData.qryRENVATECZone_InsertExistingType(zone, zoneTypeID, zoneID, shortName, transaction)
            zoneType = ZoneTypeService.GetZoneTypeByZoneTypeID(zoneTypeID)

            Audit(AuditItem.AuditEvent.ZoneAdded, String.Format("{0} Zone Added", zone, zoneType.ZoneType),
                  String.Format("Zone {0} ({1}) Added to Zone Type {2} ({3})", zone, zoneID, zoneType.ZoneType, zoneType.ZoneTypeId))
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal

    End Function

#End Region

#Region "Checks"

    ''' <summary>
    ''' Returns the first matching row, or Nothing when the query gives no rows, so callers test the
    ''' result for Nothing.
    ''' </summary>
    Public Shared Function CheckIfZoneExists(ByVal zone As String, ByVal zoneTypeID As Integer) As DataRow

        Dim ds As DataSet = Nothing
        Dim retVal As DataRow

        Try
            ds = ZoneData.qryRENVATECZone_CheckIfZoneExists(zone, zoneTypeID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            retVal = ds.Tables(0).Rows(0)
        Else
            retVal = Nothing
        End If

        Return retVal

    End Function
#End Region

#Region "Private Functions "

    Private Shared Sub Audit(ByVal auditEvent As AuditItem.AuditEvent, ByVal title As String, ByVal message As String)

        ' Entries are filed under the Management category, and the standard audit item is built
        ' with no transaction.
        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Management, auditEvent, title, message, transaction:=Nothing), Nothing), False, Nothing)

    End Sub

#End Region

#Region " Zone Tree List"
    ''' <summary>
    ''' Loads the zone tree with one query and adds no synthetic zone.
    ''' </summary>
    Public Shared Function ListZoneTree() As ZoneTreeList
        Dim zoneTreeList As ZoneTreeList = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryRENVATECZone_GetZoneTree_Reader(Nothing)

                zoneTreeList = New ZoneTreeList(reader)

            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return zoneTreeList
    End Function
#End Region

    ''' <summary>
    ''' Returns every zone. The optional synthetic zone gets no type name and type ID 0, and it is
    ''' added after the query rows.
    ''' </summary>
    Public Shared Function SelectAllZoneList(Optional ByVal includeAllStoresZone As Boolean = True) As ZoneList

        Dim zoneList As ZoneList = Nothing

        Try
            Using reader As IDataReader = ZoneData.qryRENVATECZone_SelectAll_Reader(Nothing)
                zoneList = New ZoneList(reader)

                If includeAllStoresZone Then
                    AddAllStoresZone(zoneList, Nothing, 0)
                End If

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return zoneList

    End Function

End Class
