' Reads and writes labour-day records for an entity, chiefly the open and close bounds of a week
' within a fiscal year and period. The three GetWeekLimits overloads build on each other. The
' DataRow form runs the min/max query, the ByRef form pulls WeekOpen and WeekClose out of that
' row, and the restricted form fills in a defaulted bound from the other. Insert and
' DeleteByDateRange take an optional SqlTransaction and pass it through, so they can run inside a
' caller's transaction. Exceptions the "Service Policy" does not rethrow fall through to default
' return values.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class LabourDayService

    Public Shared Function GetWeekLimits(ByVal entityID As Long, _
     ByVal fiscalYear As String, ByVal periodNo As Integer) As DataRow

        Dim result As DataRow
        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Data.LabourData.qryRENVATEC_LabourDay_MinMax_EntityID_FiscalYear_PeriodNo( _
             entityID, _
             fiscalYear, _
             periodNo, _
             "table0" _
            )

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Only the first row of the first table is used; when ServicesUtility.DataSetHasRows
        ' rejects the DataSet, Nothing is returned.
        If Services.ServicesUtility.DataSetHasRows(dataSet) Then
            result = dataSet.Tables(0).Rows(0)
        Else
            result = Nothing
        End If

        Return result
    End Function

    Public Shared Function GetWeekLimits(ByVal entityID As Long, _
     ByVal fiscalYear As String, _
     ByVal periodNo As Integer, _
     ByRef WeekOpen As Date, _
     ByRef WeekClose As Date _
    ) As Boolean

        Dim result As Boolean
        Dim dr As DataRow
        dr = GetWeekLimits(entityID, fiscalYear, periodNo)

        If Not dr Is Nothing Then
            ' A null in either column makes the call return False and leaves both ByRef dates as
            ' they were, so callers must check the Boolean before using them.
            If dr("WeekOpen") Is DBNull.Value OrElse dr("WeekClose") Is DBNull.Value Then
                result = False
            Else
                WeekOpen = DirectCast(dr("WeekOpen"), Date)
                WeekClose = DirectCast(dr("Weekclose"), Date)
                result = True
            End If
        Else
            result = False
        End If

        Return result
    End Function

    Public Shared Function GetWeekLimits(ByVal entityID As Long, _
     ByVal fiscalYear As String, _
     ByVal periodNo As Integer, _
     ByVal RestrictOpenDaysByNumDays As Integer, _
     ByRef WeekOpen As Date, _
     ByRef WeekClose As Date _
    ) As Boolean

        Dim result As Boolean

        'Call the standard GetWeekLimits function, passing back WeekOpen and WeekClose
        If GetWeekLimits(entityID, fiscalYear, periodNo, WeekOpen, WeekClose) Then

            'If both WeekOpen and WeekClose are defaulted then we have neither a period nor a week so do not allow edit
            If WeekOpen = MxConstants.SQL_MINDATETIME AndAlso _
             WeekClose = MxConstants.SQL_MAXDATETIME Then

                ' At this point the ByRef dates still hold the SQL minimum and maximum sentinel
                ' values.
                result = False
            Else

                'Derive WeekOpen from WeekClose when only WeekOpen is defaulted
                If WeekOpen = MxConstants.SQL_MINDATETIME Then
                    ' Example: with WeekClose on some day D and RestrictOpenDaysByNumDays of 7,
                    ' WeekOpen becomes D minus 7 days; the ElseIf below does the reverse, adding
                    ' the days to WeekOpen.
                    WeekOpen = DateAdd(DateInterval.Day, -RestrictOpenDaysByNumDays, WeekClose)

                    'Derive WeekClose from WeekOpen when only WeekClose is defaulted
                ElseIf WeekClose = MxConstants.SQL_MAXDATETIME Then
                    WeekClose = DateAdd(DateInterval.Day, RestrictOpenDaysByNumDays, WeekOpen)
                End If

                'Return OK
                result = True
            End If
        Else
            result = False
        End If

        Return result
    End Function

    Public Shared Function DeleteByDateRange(ByVal entityID As Long, _
     ByVal startTime As Date, ByVal endTime As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim retVal As Integer = -1

        Try
            retVal = Data.LabourData.qryRENVATECLabourDay_Delete_ByDateRange(entityID, startTime, endTime, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Any result other than -1 counts as success, including 0 rows deleted; -1 means the query
        ' returned it or the policy swallowed an exception.
        Return retVal <> -1
    End Function

#Region "Insert"

    Public Shared Function Insert(ByVal entityID As Long, _
     ByVal startTime As Date, ByVal endTime As Date, ByVal literalTime As Date, _
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long

        Try

            Return Data.LabourData.qryRENVATECLabourDay_Insert_Scalar( _
            entityID, _
            startTime, _
            endTime, _
            literalTime, _
            transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Reached only when an exception was swallowed, so -1 marks a failed insert.
        Return -1

    End Function

#End Region

End Class
