' Queues notice that a forecast import was started from the API and, when processed, sends a
' Forecast_API_Import_Initiated notification. The wrapped ForecastImportedFromAPI object is held
' in _request and set by a constructor or the property. PerformAction checks it is present and
' then calls SendNotification, which builds a two-line body from the store number and apply date.
' A missing request, a False send result or an exception each yield Error.
Imports Brinofen.BusinessObjects
Imports Brinofen.Shared.Contracts
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxLogger
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
<System.Serializable()>
Public Class ForecastImportedFromAPIMessage
   Inherits MobileMessage

#Region " Public Properties "
   Public MessageDescription As String = "ForecastImportedFromAPI"

   Public Property ForecastImportedFromAPI() As BusinessObjects.ForecastImportedFromAPI
      Get
         Return _request
      End Get
      Set(ByVal value As BusinessObjects.ForecastImportedFromAPI)
         _request = value
      End Set
   End Property

#End Region

   Public Sub New()
      ' The parameterless constructor gives an empty request, so _request is Nothing only when
      ' Nothing is passed in explicitly.
      _request = New BusinessObjects.ForecastImportedFromAPI()
   End Sub
   Public Sub New(header As BusinessObjects.ForecastImportedFromAPI)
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

         ' Checked first so that a missing request is logged and reported as Error instead of
         ' failing while the body is built.
         If (_request Is Nothing) Then
            LogError(LogCategory.MqDistributor, "Forecast Import Request message: ForecastImportedFromAPI is Nothing.")
            Return ActionResult.Error
         End If


         ' A False result from the notification service is logged and returned as Error, like a
         ' missing request.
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

      ' Each part gets its own trailing newline; for store 105 the body is "The forecast import
      ' has been initiated from the API for store 105" on one line and "for the date of " plus the
      ' long date on the next.
      emailBody = FormatEmailLine("The forecast import has been initiated from the API for store " + _request.StoreNumber) +
                  FormatEmailLine("for the date of " + _request.ApplyDate.ToLongDateString())

      ' The subject is fixed text; the notification is tied to the request's entity, and its
      ' Boolean result is what PerformAction checks.
      Return AutoNotificationService.SendSmartAutoNotification(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.Forecast_API_Import_Initiated,
                                                               "Forecast import Requested from API",
                                                               emailBody,
                                                               MxProfile.CurrentOrSystemUser.UserID,
                                                               _request.EntityId)

   End Function

   Private Function FormatEmailLine(locationProperty As String) As String
      ' Nothing or empty input gives an empty string, so it adds no blank line; otherwise one
      ' vbNewLine is appended. Both calls above pass text with a fixed prefix, so here the input
      ' is never empty.
      If ((locationProperty Is Nothing) OrElse (locationProperty.Length <= 0)) Then
         Return String.Empty
      End If

      Return locationProperty + vbNewLine
   End Function

#End Region 'Private Methods


   ' The BusinessObjects object being wrapped up by this MobileMessage.
   Private _request As BusinessObjects.ForecastImportedFromAPI

End Class

End Namespace
