' Creates, updates, reads and acknowledges alerts and their per-user recipient rows by calling
' AlertData, with every member Shared and no state kept between calls. InsertAlert is the one
' multi-step path: it builds a recipient description with GetSentToDescription, inserts the alert
' under a ReadCommitted transaction, then InsertUserAlerts picks one AddAlertTo helper by target
' and passes it that same transaction before the commit. Most other methods make a single data
' call inside the shared pattern where the "Service Policy" exception policy decides whether to
' rethrow; if it does not, the method returns its starting value. The labour alert methods call
' the data layer directly with no such handling.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.AutoNotification
Imports Brinofen.Data.BaseSystem.AutoNotification
Imports Brinofen.Data.Utilities
Imports Brinofen.Services.BaseSystem
Imports Brinofen.Services.BaseSystem.Cash
Imports Brinofen.Services.BaseSystem.Loyalty
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace BaseSystem.AutoNotification
Public Class AlertService
#Region " Methods "

    ''' <summary>
    ''' Insert a new alert
    ''' </summary>
    ''' <param name="alert">Business object to insert</param>
    Public Shared Function InsertAlert(ByVal alert As Alert, ByVal target As Alert.AlertTarget, ByVal entityID As Long, ByVal zoneID As Integer, ByVal userId As Long, ByVal contactTypeId As Integer, Optional ByVal notifyWhoType As String = "", Optional ByVal userList As List(Of String) = Nothing) As Integer
        ' Stays -1 only if the policy swallows an exception raised before the new key is assigned.
        Dim alertID As Integer = -1
        ' The transaction is opened outside the Try, so a failure to open it reaches the caller
        ' directly, without rollback or policy handling.
        Dim trans As SqlClient.SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction(, IsolationLevel.ReadCommitted)
        Dim newAlertID As Integer? = Nothing
        Try
            With alert
                ' SentTo is worked out before the insert so the description is stored with the
                ' row. The lookups it makes are not given the transaction, but if they throw, the
                ' catch still rolls back.
                .SentTo = GetSentToDescription(alert, target, entityID, zoneID, userId, contactTypeId, notifyWhoType)
                alertID = AlertData.qryMMSAlert_Insert( _
                        .CreatedByUser, _
                        .DateCreated, _
                        .Subject, _
                        .Description, _
                        .SentTo, _
                        .StartDate, _
                        .EndDate, _
                        .Frequency, _
                        .AutoOpen, _
                        .Type, _
                        .EntityId, _
                        newAlertID)
                ' The new key comes back through the output parameter, not the return value. If it
                ' is Nothing, .Value throws and the catch below rolls back. alertID then takes the
                ' new key, which is what this function returns.
                .AlertID = newAlertID.Value
                alertID = .AlertID
            End With

            ' Must run after AlertID is set, because every recipient insert keys on it. Sharing
            ' the transaction means the alert and its recipient rows commit or roll back together.
            ' A target outside the six handled cases adds no recipient rows, but the alert is
            ' still committed.
            InsertUserAlerts(alert, target, entityID, zoneID, userId, contactTypeId, notifyWhoType, userList, trans)

            Brinofen.Data.DataUtility.CommitTransaction(trans)
        Catch ex As Exception
            Brinofen.Data.DataUtility.RollbackTransaction(trans)
            ' When the policy returns False, the exception is swallowed and the caller gets
            ' alertID as it stood: -1 if the failure came before the key was assigned, otherwise
            ' the key of the rolled-back row.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return alertID
    End Function

    ''' <summary>
    ''' Updates an existing alert
    ''' </summary>
    Public Shared Function UpdateAlert(ByVal alert As Alert) As Integer
        ' Returned as -1 only when the policy swallows an exception; otherwise it is whatever the
        ' update query reports.
        Dim alertID As Integer = -1
        Try
            With alert
                ' Writes every stored column from the object as given, including CreatedByUser,
                ' DateCreated and SentTo. SentTo is not rebuilt here, and no recipient rows are
                ' added or removed.
                alertID = AlertData.qryMMSAlert_Update( _
                        .AlertID, _
                        .CreatedByUser, _
                        .DateCreated, _
                        .Subject, _
                        .Description, _
                        .SentTo, _
                        .StartDate, _
                        .EndDate, _
                        .Frequency, _
                        .AutoOpen, _
                        .Type, _
                        .EntityId)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return alertID
    End Function

    ''' <summary>
    ''' Fetches an alert given an alertID
    ''' </summary>
    Public Shared Function GetAlertById(ByVal alertID As Integer) As Alert
        Dim alert As Alert = Nothing

        Try

            ' Only the first row is read. If no row matches, the method returns Nothing, which is
            ' the same result as an exception the policy swallows.
            Using dr As IDataReader = AlertData.qryMMSAlert_Get_Reader(alertID)
                If dr.Read() Then
                    alert = New Alert(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return alert
    End Function

    ''' <summary>
    ''' Fetches all alerts for a user
    ''' </summary>
    Public Shared Function GetAlertsForUser(ByVal userID As Long) As AlertList
        Dim alertList As AlertList = Nothing

        Try
            Using dr As IDataReader = AlertData.qryMMSAlert_ListAlertsForUser_Reader(userID)
                ' The AlertList is built while the reader is still open, so it has to take what it
                ' needs from the reader before the Using block disposes it.
                alertList = New AlertList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return alertList
    End Function

    ''' <summary>
    ''' Fetches all alerts for a user
    ''' </summary>
    Public Shared Function GetAlertsForUser(ByVal userID As Long, ByVal forDate As DateTime) As List(Of Integer)
        ' This overload returns only alert IDs, read from the first column as 32-bit integers. It
        ' starts as an empty list, so both "no alerts" and a swallowed exception give an empty
        ' result, not Nothing.
        Dim alertList As New List(Of Integer)

        Try
            Using dr As IDataReader = AlertData.qryMMSAlert_ListForUser_Reader(userID, forDate)
                While dr.Read()
                    alertList.Add(dr.GetInt32(0))
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return alertList
    End Function

    ''' <summary>
    ''' Answers whether any auto-open alerts exist for a given user on a speicfied date
    ''' </summary>
    ''' <param name="userID">ID of user to check against</param>
    ''' <param name="forDate">Date to check against</param>
    ''' <returns>True if at least one auto-open alert exists</returns>
    Public Shared Function AnyAutoOpenForUser(ByVal userID As Long, ByVal forDate As DateTime) As Boolean
        Dim ct As Integer = 0
        Try
            ' If the policy swallows an exception, ct stays 0 and the method answers False.
            ct = AlertData.qryMMSAlert_GetAutoOpenCountForUser_Scalar(userID, forDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct > 0
    End Function

    ''' <summary>
    ''' Acknowledges an alert for a user
    ''' </summary>
    ''' <param name="alertID">Alert to acknowledge</param>
    ''' <param name="forUser">User who is acknowledging the alert</param>
    ''' <param name="acknowledgedOn">Acknowlegement date</param>
    Public Shared Function AcknowledgeAlert(ByVal alertID As Integer, ByVal forUser As Long, ByVal acknowledgedOn As DateTime) As Integer
        Dim ct As Integer = -1
        Try
            ' Passes through what the data layer returns. It is -1 only when the policy swallows
            ' an exception.
            ct = AlertData.qryMMSAlertUser_Acknowledge(alertID, forUser, acknowledgedOn)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    ''' <summary>
    ''' Chooses the recipient text by target. User gives that user's display name. Store gives the
    ''' Store enum description and the entity name joined by one space, as "{0} {1}". Contact gives
    ''' the contact type's description when contactTypeId is above 0, otherwise notifyWhoType,
    ''' otherwise an empty string. Every other target gives the enum description of the target
    ''' itself.
    ''' </summary>
    Private Shared Function GetSentToDescription(ByVal al As Alert, ByVal target As Alert.AlertTarget, ByVal entityID As Long, ByVal zoneID As Integer, ByVal userId As Long, ByVal contactTypeId As Integer, ByVal notifyWhoType As String) As String
        Dim sentTo As String
        Dim notifyWhoDescription As String = String.Empty
        Select Case target
            Case Alert.AlertTarget.User
                sentTo = UserService.GetByUserID_Reader(userId).DisplayName
            Case Alert.AlertTarget.Store
                Dim ent As Entity
                ent = EntityService.GetEntityByEntityID(entityID, True)
                sentTo = String.Format("{0} {1}", EnumUtils(Of Alert.AlertTarget).GetDescription(Alert.AlertTarget.Store), ent.Entity)
            Case Alert.AlertTarget.Contact
                ' The order here matches AddAlertToContactType: a positive contactTypeId wins over
                ' notifyWhoType. The stored text therefore describes the same branch that picks
                ' the recipients.
                If contactTypeId > 0 Then
                    notifyWhoDescription = ContactTypeService.ContactTypeGetById_Reader(contactTypeId).Description
                ElseIf notifyWhoType <> String.Empty Then
                    notifyWhoDescription = notifyWhoType
                End If
                sentTo = notifyWhoDescription 'contact type may not always be passed in
            Case Else
                sentTo = EnumUtils(Of Alert.AlertTarget).GetDescription(target)
        End Select
        Return sentTo
    End Function

    ''' <summary>
    ''' Dispatches on the same target as GetSentToDescription, but only to write recipient rows. A
    ''' target with no Case here is skipped silently.
    ''' </summary>
    Private Shared Sub InsertUserAlerts(ByVal al As Alert, ByVal target As Alert.AlertTarget, ByVal entityID As Long, ByVal zoneID As Integer, ByVal userId As Long, ByVal contactTypeId As Integer, ByVal notifyWhoType As String, ByVal userList As List(Of String), ByVal tran As SqlClient.SqlTransaction)
        Select Case target
            Case Alert.AlertTarget.Store
                AddAlertToUsersForStore(al.AlertID, entityID, tran)
            Case Alert.AlertTarget.Zone
                AddAlertToUsersForZone(al.AlertID, zoneID, tran)
            Case Alert.AlertTarget.Everyone
                AddAlertToEveryone(al.AlertID, tran)
            Case Alert.AlertTarget.Manager
                AddAlertToManager(al.AlertID, entityID, tran)
            Case Alert.AlertTarget.User
                AddAlertToUser(al.AlertID, userId, tran)
            Case Alert.AlertTarget.Contact
                AddAlertToContactType(al.AlertID, contactTypeId, notifyWhoType, userList, tran)
        End Select
    End Sub

    ''' <summary>
    ''' This helper and the four after it share one shape. Each makes one insert call on the
    ''' caller's transaction and returns the data layer's result, or -1 if the policy swallows an
    ''' exception. If the policy rethrows, the exception reaches InsertAlert, which rolls back.
    ''' </summary>
    Private Shared Function AddAlertToUsersForStore(ByVal alertID As Integer, ByVal entityID As Long, ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ct = AlertData.qryMMSAlertUser_InsertForStore(alertID, entityID, tran)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Private Shared Function AddAlertToUsersForZone(ByVal alertID As Integer, ByVal zoneID As Integer, ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ct = AlertData.qryMMSAlertUser_InsertForZone(alertID, zoneID, tran)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Private Shared Function AddAlertToEveryone(ByVal alertID As Integer, ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ct = AlertData.qryMMSAlertUser_InsertForEveryone(alertID, tran)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Private Shared Function AddAlertToManager(ByVal alertID As Integer, ByVal entityID As Long, ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ct = AlertData.qryMMSAlertUser_InsertForManager(alertID, entityID, tran)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Private Shared Function AddAlertToUser(ByVal alertID As Integer, ByVal forUser As Long, ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ct = AlertData.qryMMSAlertUser_Insert(alertID, forUser, tran)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Private Shared Function AddAlertToContactType(ByVal alertID As Integer, ByVal contactTypeId As Integer, ByVal notifyWhoType As String, ByVal userList As List(Of String), ByVal tran As SqlClient.SqlTransaction) As Integer
        Dim ct As Integer = -1
        Try
            ' A positive contactTypeId wins. The user list is only used when notifyWhoType is
            ' non-empty and userList is not Nothing. Otherwise no insert is made and -1 is
            ' returned, although the alert itself is still inserted.
            If contactTypeId > 0 Then
                ct = AlertData.qryMMSAlertUser_InsertForContactTypeUser(alertID, contactTypeId, tran)
            ElseIf notifyWhoType <> String.Empty AndAlso Not userList Is Nothing Then
                ' userList holds user IDs as strings, for example the output of
                ' GetAlertUsersByEntityId. SplitIds turns the list into the form the list insert
                ' expects, using "," as the separator.
                ct = AlertData.qryMMSAlertUser_InsertForContactTypeUserList(alertID, MMS.Utilities.General.SplitIds(userList, ","), tran)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ct
    End Function

    Public Shared Function GetAlertUsersByEntityId(ByVal entityId As Long) As List(Of String)
        ' Converts each user's UserID to a string, which is the form InsertAlert takes in userList
        ' for contact-type targets. This method has no Try, so exceptions go straight to the
        ' caller.
        Return UserService.GetUserList(entityId).Select(Function(bu) bu.UserID.ToString()).ToList()
    End Function

#End Region

#Region " Labour Alert "
    ''' <summary>
    ''' Gets all previous labour alerts that were not acknowledged
    ''' </summary>
    Public Shared Function PreviousLabourAlertsNotAcknowledged(ByVal entityId As Long) As Integer
        ' Unlike the methods above, this call and the two below have no exception policy and no
        ' transaction, so any data-layer exception propagates unchanged.
        Return Brinofen.Data.BaseSystem.AutoNotification.AlertData.qryMMSAlert_PreviousLabourAlertNotAcknowledged_Scalar(entityId)
    End Function

    ''' <summary>
    ''' Removes all all previous labour alerts of a specific alert id
    ''' </summary>
    Public Shared Sub RemovePreviousDisregardedLabourAlerts(ByVal alertId As Integer)
        ' Works on rows tied to the given alertId. Because it runs outside any transaction, a
        ' later failure in the caller does not undo it.
        Brinofen.Data.BaseSystem.AutoNotification.AlertData.qryMMSAlert_RemovePreviousDisregardedLabourAlerts(alertId)
    End Sub

    ''' <summary>
    ''' Acknowledges all user alerts for a specific alert id
    ''' </summary>
    Public Shared Sub AcknowledgeAllUserAlertsByAlertId(ByVal alertId As Integer, ByVal acknowledgeOn As DateTime)
        ' Sets acknowledgeOn for every recipient row of the alert in one call, unlike
        ' AcknowledgeAlert, which acts for a single user.
        Brinofen.Data.BaseSystem.AutoNotification.AlertData.qryMMSAlert_AcknowledgeUserAlertsByAlertId(alertId, acknowledgeOn)
    End Sub
#End Region

End Class
End Namespace
