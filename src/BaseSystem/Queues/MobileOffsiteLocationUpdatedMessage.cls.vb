' Queue message that announces an offsite sales location's activation or deactivation by sending
' an auto-notification. PerformAction checks that OffsiteLocation is set, then uses the location's
' Active flag to choose the activation or deactivation builder. Each builder composes a subject
' and an address-line body and calls AutoNotificationService with the OP_OffsiteLocationUpdate
' notice type, the current or system user, and the location's EntityId. UpdatedDateTime is read
' only for the deactivation text. Failures are logged under AutoNotifications and returned as
' ActionResultFailure instead of being thrown.
Imports System.Globalization
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.MessageQueuing.Interfaces
Imports System
Imports RENVATEC.Utilities
Imports Brinofen.Shared.Contracts
Imports System.Collections.Generic
Imports System.Linq

Namespace BaseSystem.Queues
    <Serializable>
    Public Class MobileOffsiteLocationUpdatedMessage
        Inherits MobileMessage

        ''' <summary>
        ''' A public field holding a fixed label, which callers can overwrite.
        ''' </summary>
        Public MessageDescription As String = "MobileOffsiteLocationUpdated"
        Private _offsiteLocation As MobileOffsiteLocation
        Private _updatedDateTime As DateTime

        Public Property OffsiteLocation() As MobileOffsiteLocation
            Get
                Return _offsiteLocation
            End Get
            Set(value As MobileOffsiteLocation)
                _offsiteLocation = value
            End Set
        End Property

        Public Property UpdatedDateTime() As DateTime
            Get
                Return _updatedDateTime
            End Get
            Set(value As DateTime)
                _updatedDateTime = value
            End Set
        End Property

        ''' <summary>
        ''' Starts with an empty MobileOffsiteLocation, so OffsiteLocation is not Nothing after this
        ''' constructor. The other constructor may store Nothing, which PerformAction checks for.
        ''' </summary>
        Public Sub New()
            _offsiteLocation = New MobileOffsiteLocation
        End Sub

        Public Sub New(ByVal header As MobileOffsiteLocation)
            _offsiteLocation = header
        End Sub

        ''' <summary>
        ''' This message supplies no data source list.
        ''' </summary>
        Protected Overrides Function GetDataSource() As IList
            Return Nothing
        End Function

        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, taskController As ITaskController) As ActionResult
            ' The result starts as success and changes only on the Nothing check, a failed send,
            ' or an exception.
            Dim toReturn As ActionResult = ActionResult.ActionResultSuccess

            Dim success As Boolean = False
            Try

                ' The early Return inside Try leaves with failure without reaching the Catch.
                If OffsiteLocation Is Nothing Then
                    MxLogger.LogError(MxLogger.LogCategory.AutoNotifications, "Invalid offsite location message: MobileOffsiteLocation is Nothing.")
                    Return ActionResult.ActionResultFailure
                End If

                ' Active True sends the activation text, while False sends the deactivation text,
                ' which also depends on UpdatedDateTime.
                If _offsiteLocation.Active Then
                    success = SendActivationNotification()
                Else
                    success = SendDeactivationNotification()
                End If


                ' The builders' Boolean is the only failure signal other than an exception, and
                ' the location name is added to the log text.
                If Not success Then
                    MxLogger.LogError(MxLogger.LogCategory.AutoNotifications, "Offsite Sales Location update failed to send notification " & OffsiteLocation.LocationName)
                    Return ActionResult.ActionResultFailure
                End If


            Catch ex As Exception
                ' Any exception, whether from a builder or from the notification service, is
                ' logged and turned into failure instead of propagating.
                MxLogger.LogError(MxLogger.LogCategory.AutoNotifications, "exception:", ex.ToString())
                toReturn = ActionResult.ActionResultFailure
            End Try

            Return toReturn
        End Function

        ''' <summary>
        ''' The body is a fixed heading line followed by the nine location fields in order, from
        ''' store name through Zip, with blank fields dropped.
        ''' </summary>
        Private Function SendActivationNotification() As Boolean
            'Begin building the Offsite Sales Location message
            Dim emailBody As String = _
                String.Concat("This offsite sales location has been activated: " & vbNewLine, _
                FormatEmailLine(_offsiteLocation.StoreName), _
                FormatEmailLine(_offsiteLocation.LocationName), _
                FormatEmailLine(_offsiteLocation.Address1), _
                FormatEmailLine(_offsiteLocation.Address2), _
                FormatEmailLine(_offsiteLocation.Address3), _
                FormatEmailLine(_offsiteLocation.City), _
                FormatEmailLine(_offsiteLocation.County), _
                FormatEmailLine(_offsiteLocation.State), _
                FormatEmailLine(_offsiteLocation.Zip))

            Dim sent As Boolean = AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.OP_OffsiteLocationUpdate, _
                "Offsite Sales Location has been activated for " & _offsiteLocation.StoreName, emailBody, _
                MxProfile.CurrentOrSystemUser.UserID, _offsiteLocation.EntityId)

            Return sent
        End Function

        Private Function SendDeactivationNotification() As Boolean
            ' Only the month name and year are kept, and InvariantCulture gives English month
            ' names whatever the thread culture is. Any day in March yields "March" plus a space
            ' and the year. An unset DateTime yields "January 1".
            Dim endDateString As String = _updatedDateTime.ToString("MMMM", CultureInfo.InvariantCulture) & " " & _updatedDateTime.Year.ToString
            'Begin building the Offsite Sales Location message
            Dim emailBody As String = _
                String.Concat("This offsite sales location has been deactivated, with an end date of " & endDateString & ":" & vbNewLine, _
                FormatEmailLine(_offsiteLocation.StoreName), _
                FormatEmailLine(_offsiteLocation.LocationName), _
                FormatEmailLine(_offsiteLocation.Address1), _
                FormatEmailLine(_offsiteLocation.Address2), _
                FormatEmailLine(_offsiteLocation.Address3), _
                FormatEmailLine(_offsiteLocation.City), _
                FormatEmailLine(_offsiteLocation.County), _
                FormatEmailLine(_offsiteLocation.State), _
                FormatEmailLine(_offsiteLocation.Zip))

            ' Uses the same notice type, user and entity as activation, so only the subject and
            ' body differ.
            Dim sent As Boolean = AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.OP_OffsiteLocationUpdate, _
                "Offsite Sales Location has been deactivated for " & _offsiteLocation.StoreName, emailBody, _
                MxProfile.CurrentOrSystemUser.UserID, _offsiteLocation.EntityId)

            Return sent
        End Function

        Private Function FormatEmailLine(ByVal locationProperty As String) As String
            ' A Nothing or empty field yields an empty string, so missing address parts leave no
            ' blank lines. For example, Address2 Nothing adds nothing, while City "Springfield"
            ' adds "Springfield" followed by a newline.
            Return If(String.IsNullOrEmpty(locationProperty), String.Empty, locationProperty & vbNewLine)
        End Function

    End Class
End Namespace
