Imports Brinofen.Data

Namespace Labour

    ''' <summary>Labour report data.</summary>
    Public Class ReportingService

        ''' <summary>The entity's attendance shifts between the dates (one row per shift, with Authorised and PayHoursAfterBreak).</summary>
        Public Shared Function GetAttendShiftReportData(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet
            Return AttendShiftData.qryRENVATECAttendShift_GetAttendanceAll(entityID, startDate, endDate, "tbAttendShift", Nothing, Nothing, 0, False)
        End Function

    End Class

End Namespace
