Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that pass a command name and named SqlParameters to
    ''' DataUtility.ExecuteReader and hand back the reader it returns. The caller owns each reader
    ''' and must close it.
    ''' </summary>
    Public Class MxDayRepository

        Public Shared Function GetMinimumByCalendarDay_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityID goes as BigInt and calendarDay as SQL DateTime. A DateTime outside that SQL
            ' type's range, such as DateTime.MinValue, fails when the parameter value is
            ' converted.
            Return DataUtility.ExecuteReader("GetMinimumByCalendarDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction)
        End Function

        Public Shared Function RetrieveDaysByRange_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' startTime and endTime are passed unchecked, so a start later than the end is not
            ' rejected here.
            Return DataUtility.ExecuteReader("RetrieveDaysByRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function
    End Class

End Namespace
