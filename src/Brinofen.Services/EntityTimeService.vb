Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>An entity's trading hours: one row (DayOfWeek 0 = Sunday to 6) for each day of the week it opens.</summary>
Public Class EntityTimeService

    Public Shared Function GetEntityTimeDictionary_ByDayOfWeek(ByVal entityID As Long) As Dictionary(Of DayOfWeek, EntityTime)
        Dim times As New Dictionary(Of DayOfWeek, EntityTime)
        Using reader As IDataReader = EntityTimeData.qryMMSEntityTime_ListByEntityID_Reader(entityID)
            While reader.Read()
                times(CType(CInt(reader("DayOfWeek")), DayOfWeek)) = New EntityTime(reader)
            End While
        End Using
        Return times
    End Function

    ''' <summary>The days from startDate to endDate, both included, that fall on a day of the week the entity opens.</summary>
    Public Shared Function NumberOfDaysOpen(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As Integer
        Dim openDays = GetEntityTimeDictionary_ByDayOfWeek(entityID).Keys
        Dim count As Integer = 0
        Dim day As Date = startDate.Date
        While day <= endDate.Date
            If openDays.Contains(day.DayOfWeek) Then count += 1
            day = day.AddDays(1)
        End While
        Return count
    End Function

End Class
