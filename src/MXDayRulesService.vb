''' <summary>
''' Looks up, saves and lists per-entity day rules. Every public method returns a default value
''' instead of throwing when the "Service Policy" exception policy swallows an error.
''' </summary>
Public Class MXDayRulesService

    ''' <summary>
    ''' Gets the Day Rule for the Priced Product specified. This is due to the way Day Rules
    ''' are like a one to many relationship with their priced products even though there is
    ''' no relationship key. Returns the default rule if the priced product has no day rule
    ''' set up.
    ''' </summary>
    ''' <remarks>
    ''' Not all Priced Products have Day Rules yet and Day Rules does not have a foreign
    ''' key defined back to Priced Products. The application (or service!) that creates
    ''' the Priced Product is responsible for creating the Day Rule.
    ''' </remarks>
    Public Overloads Shared Function GetRuleByEntityID(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.MxDayRule

        ' Stays Nothing if the query throws and the policy does not ask for a rethrow. That
        ' Nothing is then passed to the row check below.
        Dim pricedProductRuleDS As DataSet = Nothing

        Try
            pricedProductRuleDS = Data.MxDayData.qryMMSMXDayRules_GetRuleByEntityID(entityID, "table0", Nothing, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only the first row is used. Any further rows for the same entity are ignored.
        If ServicesUtility.DataSetHasRows(pricedProductRuleDS) Then
            Return New BusinessObjects.MxDayRule(ServicesUtility.GetFirstRow(pricedProductRuleDS))
        Else
            ' A missing rule is never returned as Nothing. Callers always get a rule, and they
            ' tell a fallback from a stored rule by its IsNew flag.
            Return DefaultRule(entityID)
        End If

    End Function

    ''' <summary>
    ''' Creates a new MxDayRule for the entity with all member properties initialized to defaults.
    ''' </summary>
    ''' <param name="entityID">Id of the entity the rule belongs to</param>
    ''' <returns>A default MxDayRule</returns>
    Public Shared Function DefaultRule(ByVal entityID As Long) As BusinessObjects.MxDayRule
        Dim rule As BusinessObjects.MxDayRule

        ' ID 0 and the IsNew flag mark this rule as unsaved. Start and end time are both the
        ' current moment.
        rule = New BusinessObjects.MxDayRule(0, _
            entityID, _
            BusinessObjects.MxDayRule.RuleType.Daily, _
            Now, _
            Now, _
            BusinessObjects.MxDayRule.ContinuousType.NotContinuous, _
            1, _
            1, _
            BusinessObjects.MxDayRule.CalendarDayRuleType.Midnight, _
            String.Empty, _
            1, _
            False, _
            0, _
            12)

        rule.IsNew = True

        Return rule
    End Function

    ''' <summary>
    ''' Updates or Creates a Day Rule for an Entity in MMS.
    ''' </summary>
    ''' <param name="rule">A Brinofen.BusinessObjects.MXDayRule object</param>
    ''' <returns>Number of records affected.</returns>
    Public Shared Function SetRule(ByVal rule As BusinessObjects.MxDayRule) As Integer
        ' -1 is returned only when the data call throws and the policy swallows the error, so
        ' it stays distinct from 0 rows affected.
        Dim result As Integer = -1

        Try

            ' Keyed by EntityID alone. The rule's own ID and IsNew are not passed, so the same
            ' call serves both create and update.
            result = Data.MxDayData.qryMMSMXDayRules_SetRuleByEntityID(rule.EntityID, _
                rule.Type, _
                rule.StartTime, _
                rule.EndTime, _
                rule.Continuous, _
                rule.DaysInAdvance, _
                rule.MaxShiftsPerDay, _
                rule.CalendarDayRule, _
                rule.ShiftNames, _
                rule.CalendarDayOffset, _
                rule.PopulateMissingMarkers, _
                rule.PriorDaysToFix)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Gets a list of the day rules of the given rule type.
    ''' </summary>
    ''' <returns>A list of day rules</returns>
    ''' <remarks>A full enumeration is returned; any paging must be done above this method.</remarks>
    Public Overloads Shared Function ListByRuleType(ByVal ruleType As BusinessObjects.MxDayRule.RuleType) As BusinessObjects.MxDayRuleList
        ' Nothing is returned when the query fails and the policy swallows the error.
        Dim result As BusinessObjects.MxDayRuleList = Nothing

        Try
            ' The enum value must fit in Int16, or CShort throws an OverflowException that
            ' goes through the policy. The reader is disposed when Using exits, so the list
            ' has to take every row it needs inside its constructor.
            Using reader As IDataReader = Data.MxDayData.qryMMSMXDayRules_ListByRuleType_Reader(CShort(ruleType))
                result = New BusinessObjects.MxDayRuleList(reader)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

End Class
