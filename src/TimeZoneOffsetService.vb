' Keeps stored time zone offsets in step with the operating system's zone list and serves entity
' time zones from a cached DataSet. UpdateSystemTimeZones saves one TimeZone record per system
' zone and then has EntityService refresh entity offsets. LoadEntityTimeZones reads through the
' cache and loads from the database on a miss, until ClearCache evicts the set.
Imports System.Web.Caching
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Core.Services
Imports Brinofen.Data.Core.Interfaces.Core
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TimeZoneOffsetService

#Region "Public Methods"

    Public Shared Sub UpdateSystemTimeZones()
        Dim timeZoneInfos = TimeZoneInfo.GetSystemTimeZones()
        Dim timeZoneRepository = IoC.Resolve(Of ITimeZoneRepository)()


        Dim savedTimeZones As List(Of TimeZone) = timeZoneRepository.GetTimeZones.ToList()

        For Each tz In timeZoneInfos

            ' Matched on StandardName; SingleOrDefault throws if two saved records share that
            ' name.
            Dim mappedTimeZone As TimeZone = (From t In savedTimeZones
                Where t.TimeZone = tz.StandardName
                             Select t).SingleOrDefault

            If mappedTimeZone Is Nothing Then
                ' Offsets use the current local time, so they include any daylight saving in
                ' effect when this runs, and TotalHours keeps fractions, e.g. 5.5 for a +05:30
                ' zone.
                Dim foo = New TimeZone(createdId:=0, timeZoneInfoValue:=tz.StandardName, timeZoneOffsetValue:=tz.GetUtcOffset(DateTime.Now).TotalHours)

                timeZoneRepository.Save(foo)
            Else
                mappedTimeZone.TimeZoneOffset = tz.GetUtcOffset(DateTime.Now).TotalHours
                timeZoneRepository.Save(mappedTimeZone)
            End If
        Next

        ' Runs only after every zone is saved, so entity offsets are derived from the updated
        ' values.
        EntityService.updateTimeZoneOffsetHours()
    End Sub


    Public Shared Function LoadEntityTimeZones(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = ServiceCache.GetTimeZones(ServiceCache.SecureCacheKey)
        If ds Is Nothing Then
            ds = LoadEntityTimeZonesFromDatabase(transaction)
            If ds IsNot Nothing Then
                ' Cached with a 90-minute sliding expiry, so the set stays while it is in use; a
                ' Nothing result is not cached and the next call queries again.
                ServiceCache.InsertTimeZones(ds, Nothing, Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(90), ServiceCache.SecureCacheKey)
            End If
        End If
        Return ds
    End Function

    Private Shared Function LoadEntityTimeZonesFromDatabase(ByVal transaction As SqlClient.SqlTransaction) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = TimeZoneOffsetsData.qryMMSTimeZoneOffsets("TimeZones", Nothing, transaction)

            'add primary key to table with entityId
            With ds.Tables("TimeZones")
                ' Keying on EntityId lets callers look rows up with Rows.Find; a missing TimeZones
                ' table raises an exception that goes to the policy.
                .PrimaryKey = New DataColumn() {.Columns("EntityId")}
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Sub ClearCache()
        ServiceCache.RemoveTimeZones(ServiceCache.SecureCacheKey)
    End Sub

#End Region

End Class
