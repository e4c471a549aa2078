' Queues a rejected forecast import request and, when processed, sends a Forecast_API_Rejected
' notification describing it. The wrapped ForecastAPIRejected object lives in _request and is set
' through a constructor or the property. PerformAction reads the store number, apply date,
' rejection reason and entity id from it through SendNotification. A missing request, a False send
' result or an exception all become an Error result.
Imports Brinofen.BusinessObjects
Imports Brinofen.Shared.Contracts
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxLogger
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
<System.Serializable()>
Public Class ForecastAPIRejectedMessage
  Inherits MobileMessage

#Region " Public Properties "
  Public MessageDescription As String = "ForecastAPIRejected"

  Public Property ForecastAPIRejected() As BusinessObjects.ForecastAPIRejected
    Get
      Return _request
    End Get
    Set(ByVal value As BusinessObjects.ForecastAPIRejected)
      _request = value
    End Set
  End Property

#End Region

  Public Sub New()
     ' The parameterless constructor gives an empty request, so _request is Nothing only if
     ' Nothing is passed to the other constructor or to the property.
     _request = New BusinessObjects.ForecastAPIRejected()
  End Sub
  Public Sub New(header As BusinessObjects.ForecastAPIRejected)
    _request = header
  End Sub

  Protected Overrides Function GetDataSource() As System.Collections.IList
    ' Always Nothing; this message exposes no data source list.
    Return Nothing
  End Function

  Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As ActionResult
    ' Set the return for message action to success.
    Dim retMessageResult As ActionResult = ActionResult.Success

    Try

      ' Checked first so that a missing request is logged and reported as Error instead of failing
      ' inside SendNotification.
      If (_request Is Nothing) Then
        LogError(LogCategory.MqDistributor, "Forecast Import Request message: ForecastAPIRejected is Nothing.")
        Return ActionResult.Error
      End If


      ' A False result from the notification service is handled like a missing request: logged and
      ' returned as Error.
      If Not SendNotification() Then
        LogError(LogCategory.MqDistributor, "Forecast Import Request message failed to send notification.")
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
    Dim emailBody As String

    ' Interpolation fills in the three request values; for store 105 rejected because "already
    ' applied", the body reads "A forecast import was requested for store 105 for" then the apply
    ' date, then ", but was rejected because already applied".
    emailBody = $"A forecast import was requested for store {_request.StoreNumber} for {_request.ApplyDate}, but was rejected because {_request.RejectionMessage}"

    ' The notification is tied to the request's entity, and its Boolean result is what
    ' PerformAction checks.
    Return AutoNotificationService.SendSmartAutoNotification(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.Forecast_API_Rejected,
                                                             "Forecast Import Request Error",
                                                             emailBody,
                                                             MxProfile.CurrentOrSystemUser.UserID,
                                                             _request.EntityId)

  End Function

  Private Function FormatEmailLine(locationProperty As String) As String
    If ((locationProperty Is Nothing) OrElse (locationProperty.Length <= 0)) Then
      Return String.Empty
    End If

    Return locationProperty + vbNewLine
  End Function

#End Region 'Private Methods


  ' The BusinessObjects object being wrapped up by this MobileMessage.
  Private _request As BusinessObjects.ForecastAPIRejected

End Class

End Namespace
