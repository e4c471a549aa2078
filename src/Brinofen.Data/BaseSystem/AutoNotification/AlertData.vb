Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.BaseSystem.AutoNotification

    ''' <summary>
    ''' Shared wrappers for the alert and alert-user stored procedures. An alert is created with
    ''' Insert, which yields its ID. The AlertUser insert functions then take that Integer ID to
    ''' attach recipients by user, contact type, manager, store, zone or everyone.
    ''' </summary>
    Public Class AlertData

        ''' <summary>
        ''' Marks the user alerts of one alert as acknowledged. acknowledgeOn comes from the caller,
        ''' so the stored time reflects the caller's clock and time zone.
        ''' </summary>
        Public Shared Function qryMMSAlert_AcknowledgeUserAlertsByAlertId(
            ByVal alertId As Integer,
            ByVal acknowledgeOn As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlert_AcknowledgeUserAlertsByAlertId", {New SqlParameter("@alertId", alertId), New SqlParameter("@acknowledgeOn", acknowledgeOn)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads one alert by ID through a reader that the caller must close.
        ''' </summary>
        Public Shared Function qryMMSAlert_Get_Reader(ByVal alertID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAlert_Get", {New SqlParameter("@alertID", alertID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Counts auto-open alerts for a user on forDate. CInt maps a Nothing scalar to 0 but
        ''' throws InvalidCastException on DBNull.
        ''' </summary>
        Public Shared Function qryMMSAlert_GetAutoOpenCountForUser_Scalar(
            ByVal userID As Long,
            ByVal forDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSAlert_GetAutoOpenCountForUser", {New SqlParameter("@userID", userID), New SqlParameter("@forDate", forDate)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Creates an alert and hands its new ID back through the ByRef newAlertID. newAlertID is
        ''' left without a value when the procedure returns NULL for it.
        ''' </summary>
        Public Shared Function qryMMSAlert_Insert(
            ByVal createdByUser As String,
            ByVal dateCreated As DateTime,
            ByVal subject As String,
            ByVal description As String,
            ByVal sentTo As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal frequency As Integer,
            ByVal autoOpen As Boolean,
            ByVal type As String,
            ByVal entityId As Long,
            ByRef newAlertID As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter gets SqlDbType.Int explicitly because an empty Nullable seeds
            ' it with Nothing, from which SqlClient cannot infer a type.
            Dim newAlertIDParameter As New SqlParameter("@newAlertID", newAlertID) With {.Direction = ParameterDirection.Output, .SqlDbType = SqlDbType.Int}
            ' Uses ExecuteScalar, so result is the scalar the procedure yields, converted by CInt.
            ' It is not a row count, and it is separate from the new ID in the output parameter.
            Dim result As Integer = CInt(DataUtility.ExecuteScalar("qryMMSAlert_Insert", {
                New SqlParameter("@createdByUser", createdByUser),
                New SqlParameter("@dateCreated", dateCreated),
                New SqlParameter("@subject", subject),
                New SqlParameter("@description", description),
                New SqlParameter("@sentTo", sentTo),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@autoOpen", autoOpen),
                New SqlParameter("@type", type),
                New SqlParameter("@entityId", entityId),
                newAlertIDParameter}, Nothing, transaction))
            ' DBNull becomes Nothing, leaving newAlertID with no value, so callers test HasValue
            ' before passing it on. A returned 42 is stored as 42.
            newAlertID = If(IsDBNull(newAlertIDParameter.Value), Nothing, newAlertIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Lists alerts for one user with no date filter, unlike ListForUser. The caller must close
        ''' the reader.
        ''' </summary>
        Public Shared Function qryMMSAlert_ListAlertsForUser_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAlert_ListAlertsForUser", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists a user's alerts for forDate through a reader that the caller owns.
        ''' </summary>
        Public Shared Function qryMMSAlert_ListForUser_Reader(
            ByVal userID As Long,
            ByVal forDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAlert_ListForUser", {New SqlParameter("@userID", userID), New SqlParameter("@forDate", forDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the procedure's scalar for the entity as an Integer. CInt turns Nothing into 0,
        ''' so an empty result reads the same as zero, and it throws on DBNull.
        ''' </summary>
        Public Shared Function qryMMSAlert_PreviousLabourAlertNotAcknowledged_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSAlert_PreviousLabourAlertNotAcknowledged", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Takes only the current alert's ID; which earlier labour alerts are removed is decided by
        ''' the procedure.
        ''' </summary>
        Public Shared Function qryMMSAlert_RemovePreviousDisregardedLabourAlerts(
            ByVal alertId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlert_RemovePreviousDisregardedLabourAlerts", {New SqlParameter("@alertId", alertId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites every editable field of an alert by alertID. alertID is a Long here, though the
        ''' AlertUser functions take an Integer alert ID.
        ''' </summary>
        Public Shared Function qryMMSAlert_Update(
            ByVal alertID As Long,
            ByVal createdByUser As String,
            ByVal dateCreated As DateTime,
            ByVal subject As String,
            ByVal description As String,
            ByVal sentTo As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal frequency As Integer,
            ByVal autoOpen As Boolean,
            ByVal type As String,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlert_Update", {
                New SqlParameter("@alertID", alertID),
                New SqlParameter("@createdByUser", createdByUser),
                New SqlParameter("@dateCreated", dateCreated),
                New SqlParameter("@subject", subject),
                New SqlParameter("@description", description),
                New SqlParameter("@sentTo", sentTo),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@autoOpen", autoOpen),
                New SqlParameter("@type", type),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Acknowledges one alert for one user at acknowledgedOn.
        ''' qryMMSAlert_AcknowledgeUserAlertsByAlertId does the same by alert ID alone, without
        ''' naming a user.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_Acknowledge(
            ByVal alertID As Integer,
            ByVal forUser As Long,
            ByVal acknowledgedOn As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_Acknowledge", {
                New SqlParameter("@alertID", alertID),
                New SqlParameter("@forUser", forUser),
                New SqlParameter("@acknowledgedOn", acknowledgedOn)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Attaches a single user to an alert. alertID is the Integer that Insert returns through
        ''' newAlertID, unwrapped from its Nullable.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_Insert(
            ByVal alertID As Integer,
            ByVal forUser As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_Insert", {New SqlParameter("@alertID", alertID), New SqlParameter("@forUser", forUser)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds recipients by contact type rather than by named users; who matches is resolved in
        ''' the procedure.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_InsertForContactTypeUser(
            ByVal alertID As Integer,
            ByVal contactTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForContactTypeUser", {New SqlParameter("@alertID", alertID), New SqlParameter("@contactTypeId", contactTypeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' splitIds is typed Object and passed straight through, so its SQL type follows the
        ''' runtime value the caller supplies. The list format is whatever the procedure parses.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_InsertForContactTypeUserList(
            ByVal alertID As Integer,
            ByVal splitIds As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForContactTypeUserList", {New SqlParameter("@alertID", alertID), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds recipients for everyone from the alert ID alone.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_InsertForEveryone(
            ByVal alertID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForEveryone", {New SqlParameter("@alertID", alertID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds recipients that the procedure selects for the given entity. The Store variant takes
        ''' the same arguments and differs only in which procedure runs.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_InsertForManager(
            ByVal alertID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForManager", {New SqlParameter("@alertID", alertID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAlertUser_InsertForStore(
            ByVal alertID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForStore", {New SqlParameter("@alertID", alertID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Targets recipients by an Integer zone ID.
        ''' </summary>
        Public Shared Function qryMMSAlertUser_InsertForZone(
            ByVal alertID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAlertUser_InsertForZone", {New SqlParameter("@alertID", alertID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
