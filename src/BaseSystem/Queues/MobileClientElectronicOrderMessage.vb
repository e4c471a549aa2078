' Queues a purchase order's XML so the processing side can deliver a backup copy. The destination
' is the web service configured as OrderBackupDestination, reached through the delivery client
' registered as AmazonS3WebService. The sender fills OrderNumber, PurchaseOrderXml, FilePath and
' VendorName. PerformAction turns the XML into a UTF-8 stream and hands it, with FilePath and the
' configured endpoint and credentials, to that client. If delivery throws, a
' Backup_Electronic_Order_Transmission_Failed notification built from translated text, OrderNumber
' and VendorName is sent.
Imports System.IO
Imports System.Text
Imports Brinofen.BusinessObjects
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Exports.Services
Imports Brinofen.Shared.Contracts
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxLogger
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
<System.Serializable()>
Public Class MobileClientElectronicOrderMessage
   Inherits MobileMessage

#Region " Public Properties "
   Public MessageDescription As String = "MobileClientElectronicOrderMessage"

   Public Sub New()

   End Sub

   Public Property OrderNumber() As Long
      Get
         Return _orderNumber
      End Get
      Set(ByVal value As Long)
         _orderNumber = value
      End Set
   End Property

   Public Property PurchaseOrderXml() As String
      Get
         Return _purchaseOrderXml
      End Get
      Set(ByVal value As String)
         _purchaseOrderXml = value
      End Set
   End Property

   Public Property FilePath() As String
      Get
         Return _filePath
      End Get
      Set(ByVal value As String)
         _filePath = value
      End Set
   End Property

   Public Property VendorName() As String
      Get
         Return _vendorName
      End Get
      Set(ByVal value As String)
         _vendorName = value
      End Set
   End Property

#End Region

   Protected Overrides Function GetDataSource() As System.Collections.IList
      Return Nothing
   End Function

   ''' <summary>
   ''' Will back up the order by uploading the data to S3.
   ''' If there is an error, an email will be sent notifying an admin to open the order.
   ''' </summary>
   Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As ActionResult

      Dim retMessageResult As ActionResult = ActionResult.Success

      Try
         ' Long.MinValue is the marker for a missing order number. An unset field is 0, so only
         ' empty XML or an explicitly assigned MinValue is rejected here.
         If String.IsNullOrEmpty(_purchaseOrderXml) OrElse _orderNumber = Long.MinValue Then
            LogError(LogCategory.MqDistributor, "Invalid Electronic Order message: MobileClientElectronicOrderMessage is Nothing.")
            Return ActionResult.Error
         End If

         ' Convert to stream.
         Dim byteArray As Byte() = Encoding.UTF8.GetBytes(PurchaseOrderXml)
         ' The whole order is held in memory as its UTF-8 bytes, which is what the delivery client
         ' receives.
         Dim stream As New MemoryStream(byteArray)

         ' Get webservice object using the IoC container
         Dim webService As XSLTWebService = XSLTWebServiceClass.GetWebServiceByWebServiceType("OrderBackupDestination", Nothing)
         ' Resolved even when no destination is configured; it is only used inside the branch
         ' below.
         Dim client As IWebServiceDelivery = Brinofen.Common.IoC.ResolveByName(Of IWebServiceDelivery)("AmazonS3WebService")

         ' With no OrderBackupDestination configured nothing is delivered, and the message still
         ' returns Success.
         If webService IsNot Nothing Then

            Try
               ' FilePath is passed first, followed by the endpoint, certificate, partner id and
               ' password from the configured web service.
               client.DeliverStream(FilePath, stream, webService.EndpointAddress, webService.ClientCertificate, webService.PartnerId, webService.Password)
            Catch ex As Exception
               ' A delivery failure is neither logged nor turned into Error here; the notification
               ' is its only effect, and PerformAction still returns Success.
               SendOrderFailureNotification()
            End Try

         End If

      Catch ex As Exception
         LogError(LogCategory.MqDistributor, "exception:", ex.ToString())
         retMessageResult = ActionResult.Error
      End Try
      ' Return message action result.
      Return retMessageResult
   End Function

   Private Function SendOrderFailureNotification() As Boolean
      Try
         Dim emailSubject As String = Translate("Backup Order Transmission Failed")
         ' With no VendorName the body ends "from the Admin Order History page", otherwise "for"
         ' plus the name. Order 1005 with no vendor gives "There was an error sending the backup
         ' electronic order 1005, from the Admin Order History page.", each phrase passed through
         ' Translate.
         Dim vendorText As String = IIf(String.IsNullOrEmpty(VendorName), Translate("from the Admin Order History page"), $"{Translate("for")} {VendorName}")
         Dim emailBody As String = $"{Translate("There was an error sending the backup electronic order")} {OrderNumber}, {vendorText}."
         AutoNotificationService.SendAutoNotificationByNoticeType(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.Backup_Electronic_Order_Transmission_Failed, emailSubject, emailBody, MxProfile.CurrentOrSystemUser.UserID, EntityId)
         Return True
      Catch ex As Exception
         ' Failures while building or sending the notification go to the Service Policy handler
         ' and yield False instead of escaping into PerformAction.
         Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
         Return False
      End Try
   End Function

   Private Function Translate(key As String) As String
      ' Every phrase uses the "Backup Electronic Order Failed" group and passes the English text
      ' both as the key and as the third argument.
      Return LocalisationService.DataDrivenTranslation("Backup Electronic Order Failed", key, key)
   End Function

   Private _orderNumber As Long
   Private _purchaseOrderXml As String
   Private _filePath As String
   Private _vendorName As String
   End Class
End Namespace
