Imports System.Net.Mail
Imports Brinofen.Ordering.Services.Interfaces

Namespace Inventory
    ''' <summary>Sends a supply order to its vendor: the order report mailed to the vendor's orders e-mail.</summary>
    Public Class BaseOrder
        Implements Global.Brinofen.Services.Interfaces.Inventory.IBaseOrder

        ''' <summary>
        ''' An order that can't be sent (unknown, or its vendor has no orders e-mail) leaves errorOccured False
        ''' and says why in message, which ElectronicOrderMessage takes as the failure. A sent order gives
        ''' result "Sent", the address in additionalInfo and the report file in reference.
        ''' </summary>
        Public Sub SendElectronicOrder(ByVal orderNumber As String, ByRef errorOccured As Boolean, ByRef message As String, ByRef result As String, ByRef additionalInfo As String, ByRef reference As String, ByVal transaction As SqlClient.SqlTransaction) Implements Global.Brinofen.Services.Interfaces.Inventory.IBaseOrder.SendElectronicOrder
            Dim supplyOrder = TransactionSupplyOrderService.GetSupplyOrder(CLng(orderNumber), transaction)
            If supplyOrder Is Nothing Then
                message = String.Format("Order {0} was not found.", orderNumber)
                Return
            End If
            Dim vendor = VendorService.GetVendorByVendorID(CLng(supplyOrder.sVendor_cd), transaction)
            If vendor Is Nothing OrElse String.IsNullOrWhiteSpace(vendor.OrdersEmail) Then
                message = String.Format("The vendor of order {0} has no orders e-mail.", orderNumber)
                Return
            End If
            Dim fileName = Common.IoC.Resolve(Of IOrderHelperService)().CreateOnlingOrderReport(orderNumber, supplyOrder.sVendor_cd, Nothing)
            Using mail As New MailMessage()
                mail.To.Add(vendor.OrdersEmail)
                mail.Subject = String.Format("Purchase order {0}", orderNumber)
                mail.Body = String.Format("Purchase order {0} for {1} is attached.", orderNumber, vendor.VendorName)
                mail.Attachments.Add(New Attachment(fileName))
                Using client As New SmtpClient()
                    client.Send(mail)
                End Using
            End Using
            result = "Sent"
            additionalInfo = vendor.OrdersEmail
            reference = fileName
        End Sub
    End Class
End Namespace
