' Queues notice that a forecast previously edited for a store has been replaced and, when
' processed, sends a Forecast_API_Edit_Overwritten notification. The wrapped
' ForecastManagerEditOverwritten object sits in _request, set by a constructor or the property.
' PerformAction checks it is present, then SendNotification builds a subject and a multi-line body
' from the store name and apply date. A missing request, a False send result or any exception
' gives Error.
Imports Brinofen.BusinessObjects
Imports Brinofen.Shared.Contracts
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxLogger
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
<System.Serializable()>
Public Class ForecastManagerEditOverwrittenMessage
    Inherits MobileMessage

#Region " Public Properties "
    Public MessageDescription As String = "ForecastManagerEditOverwritten"

    Public Property ForecastManagerEditOverwritten() As BusinessObjects.ForecastManagerEditOverwritten
        Get
            Return _request
        End Get
        Set(ByVal value As BusinessObjects.ForecastManagerEditOverwritten)
            _request = value
        End Set
    End Property

#End Region

    Public Sub New()
        ' The parameterless constructor gives an empty request, so _request is Nothing only when
        ' Nothing is passed in explicitly.
        _request = New BusinessObjects.ForecastManagerEditOverwritten()
    End Sub
    Public Sub New(header As BusinessObjects.ForecastManagerEditOverwritten)
        _request = header
    End Sub

    Protected Overrides Function GetDataSource() As System.Collections.IList
        ' Always Nothing; this message exposes no data source list.
        Return Nothing
    End Function

    Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As ActionResult
        ' MOB-5410  Handle "Requested Forecast Edit Overwritten" 167602

        ' Set the return for message action to success.
        Dim retMessageResult As ActionResult = ActionResult.Success

        Try

            ' Checked first so a missing request is logged and reported as Error instead of
            ' failing while the text is built.
            If (_request Is Nothing) Then
                LogError(LogCategory.MqDistributor, "Forecast Manager edits overwritten message: ForecastManagerEditOverwritten is Nothing.")
                Return ActionResult.Error
            End If


            ' A False result from the notification service is logged and returned as Error, like a
            ' missing request.
            If Not SendNotification() Then
                LogError(LogCategory.MqDistributor, "Forecast Manager edits overwritten message failed to send notification.")
                Return ActionResult.Error
            End If

        Catch ex As Exception
            LogError(LogCategory.MqDistributor, "exception:", ex.ToString())
            ' The only place retMessageResult changes; the early returns above bypass it.
            retMessageResult = ActionResult.Error
        End Try
        ' Return message action result.
        Return retMessageResult
    End Function

#Region " Private Methods "

    Private Function SendNotification() As Boolean
        Dim emailSubject As String
        Dim emailBody As String


        ' FormatEmailLine ends each part with a newline, and the bare vbNewLine terms add blank
        ' lines. The body reads: the store line, a blank line, "with a date of ", the long date on
        ' its own line, a blank line, then the two closing sentences on separate lines.
        emailBody = FormatEmailLine("The forecast that was previously edited for " + _request.StoreName) +
                     vbNewLine +
                    FormatEmailLine("with a date of ") +
                    FormatEmailLine(_request.ApplyDate.ToLongDateString()) +
                    vbNewLine +
                    FormatEmailLine("has been updated to improve forecast accuracy.") +
                    FormatEmailLine("If you have any questions, please call Fabrikam Help.")

        ' Repeats the store name and long date; for a store named Store 12 the subject is
        ' "Forecast updated for Store 12 on " followed by the long date.
        emailSubject = "Forecast updated for " + _request.StoreName + " on " + _request.ApplyDate.ToLongDateString()

        ' This call takes the explicit subject built above; its Boolean result is what
        ' PerformAction checks.
        Return AutoNotificationService.SendAutoNotificationByNoticeType(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.Forecast_API_Edit_Overwritten,
                                                                       emailSubject, emailBody, MxProfile.CurrentOrSystemUser.UserID, _request.EntityId)

    End Function

    Private Function FormatEmailLine(locationProperty As String) As String
        ' Nothing or empty input gives an empty string, so no blank line is added; otherwise one
        ' vbNewLine is appended.
        If ((locationProperty Is Nothing) OrElse (locationProperty.Length <= 0)) Then
            Return String.Empty
        End If

        Return locationProperty + vbNewLine
    End Function

#End Region 'Private Methods


    ' The BusinessObjects object being wrapped up by this MobileMessage.
    Private _request As BusinessObjects.ForecastManagerEditOverwritten

End Class

End Namespace
