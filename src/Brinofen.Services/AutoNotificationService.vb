Imports System.IO
Imports System.Net.Mail
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Data.BaseSystem.AutoNotification

''' <summary>
''' Sends the automatic notifications (emails) that are set up for a notice type: each set-up row
''' names its recipients (EmailAddress, separated by ";" or ","), may narrow itself to a store
''' (EntityID), a vendor (VendorID) or an import task (TaskNameId), and may wrap the system's text
''' in its own Subject and Body, where [SystemGeneratedSubject] and [SystemGeneratedBody] stand for
''' it. Mail goes through the host's system.net/mailSettings.
''' </summary>
Public Class AutoNotificationService

    Private Shared Function ToList(ByVal reader As IDataReader) As AutoNotificationList
        Using reader
            Return New AutoNotificationList(reader)
        End Using
    End Function

    Private Shared Function JoinIDs(ByVal ids As IEnumerable(Of Long)) As String
        Return If(ids Is Nothing, "", String.Join(",", ids))
    End Function

    ''' <summary>The active notifications of the type for the entities (any entity when the list is empty or Nothing).</summary>
    Public Shared Function GetByNoticeType(ByVal noticeType As AutoNotificationType, Optional ByVal entityList As List(Of Long) = Nothing) As AutoNotificationList
        Return ToList(AutoNotificationData.qryMMSAutoNotification_ListByNoticeType_Reader(CInt(noticeType), JoinIDs(entityList)))
    End Function

    Public Shared Function GetNonStoreRelatedNotificationByTypeTask(ByVal noticeType As AutoNotificationType, ByVal taskNameId As Integer) As AutoNotificationList
        Return ToList(AutoNotificationData.qryMMSAutoNotification_ListNonStoreByTypeTask_Reader(CInt(noticeType), taskNameId))
    End Function

    Public Shared Function GetStoreRelatedNotificationByTypeTask(ByVal noticeType As AutoNotificationType, ByVal taskNameId As Integer, ByVal entities As List(Of Long)) As AutoNotificationList
        Return ToList(AutoNotificationData.qryMMSAutoNotification_ListStoreByTypeTask_Reader(CInt(noticeType), taskNameId, JoinIDs(entities)))
    End Function

    ''' <summary>Whether the task has a notification of the type, active or not.</summary>
    Public Shared Function AutoNotificationExistsForType(ByVal noticeType As AutoNotificationType, ByVal taskNameId As Integer) As Boolean
        Return CInt(AutoNotificationData.qryMMSAutoNotification_CountByTypeTask_Scalar(CInt(noticeType), taskNameId, False)) > 0
    End Function

    Public Shared Function ActiveAutoNotificationExistsForType(ByVal noticeType As AutoNotificationType, ByVal taskNameId As Integer) As Boolean
        Return CInt(AutoNotificationData.qryMMSAutoNotification_CountByTypeTask_Scalar(CInt(noticeType), taskNameId, True)) > 0
    End Function

    ''' <summary>
    ''' Sends to the notifications of the type for the entity (any entity for 0), adding the address
    ''' the system picked, if any; False when none is set up or none was sent.
    ''' </summary>
    Public Shared Function SendAutoNotificationByNoticeType(ByVal noticeType As AutoNotificationType, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long, Optional ByVal attachments As String = Nothing, Optional ByVal systemAutoSelectEmailAddress As String = Nothing, Optional ByVal systemAutoSelectSMS As String = Nothing) As Boolean
        Dim entities As New List(Of Long)
        If entityId > 0 Then entities.Add(entityId)
        Return Send(GetByNoticeType(noticeType, entities), systemGeneratedSubject, systemGeneratedBody, Nothing, attachments, Nothing, systemAutoSelectEmailAddress)
    End Function

    Public Shared Function SendSmartAutoNotification(ByVal noticeType As AutoNotificationType, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long) As Boolean
        Return SendAutoNotificationByNoticeType(noticeType, systemGeneratedSubject, systemGeneratedBody, userId, entityId)
    End Function

    ''' <summary>
    ''' The notifications of the type set up for the entity or for the vendor. The system may pick
    ''' an address itself (the vendor's, the store's): it is added to the recipients.
    ''' </summary>
    Public Shared Function SendAutoNotificationByNoticeTypeAndEntityOrVendor(ByVal noticeType As AutoNotificationType, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long, Optional ByVal vendorID As Long = 0, Optional ByVal attachments As String = Nothing, Optional ByVal systemAutoSelectEmailAddress As String = Nothing, Optional ByVal systemAutoSelectSMS As String = Nothing) As Boolean
        Dim notifications As AutoNotificationList = ToList(AutoNotificationData.qryMMSAutoNotification_ListByNoticeTypeEntityOrVendor_Reader(CInt(noticeType), entityId, vendorID))
        Return Send(notifications, systemGeneratedSubject, systemGeneratedBody, Nothing, attachments, Nothing, systemAutoSelectEmailAddress)
    End Function

    ''' <summary>The import task's notifications of the type: those for every store and those for the entity.</summary>
    Public Shared Function SendAutoNotificationByNoticeTypeAndTask(ByVal noticeType As AutoNotificationType, ByVal taskNameId As Integer, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long, Optional ByVal attachments As String = Nothing, Optional ByVal fileName As String = Nothing) As Boolean
        Dim notifications As AutoNotificationList = GetNonStoreRelatedNotificationByTypeTask(noticeType, taskNameId)
        notifications.AddRange(GetStoreRelatedNotificationByTypeTask(noticeType, taskNameId, New List(Of Long) From {entityId}))
        Return Send(notifications, systemGeneratedSubject, systemGeneratedBody, Nothing, attachments, fileName, Nothing)
    End Function

    Public Shared Function SendAutoNotificationByNoticeTypeAndTask(ByVal notifications As AutoNotificationList, ByVal noticeType As AutoNotificationType, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long, ByVal attachments As String, ByVal fileName As String) As Boolean
        Return Send(notifications, systemGeneratedSubject, systemGeneratedBody, Nothing, attachments, fileName, Nothing)
    End Function

    ''' <summary>serializeCustomDataToXml gives the records as XML, attached to each mail as fileName (data.xml by default).</summary>
    Public Shared Function SendAutoNotificationByNoticeTypeAndTask(ByVal notifications As AutoNotificationList, ByVal noticeType As AutoNotificationType, ByVal systemGeneratedSubject As String, ByVal systemGeneratedBody As String, ByVal userId As Long, ByVal entityId As Long, ByVal serializeCustomDataToXml As Func(Of MemoryStream), ByVal attachments As String, ByVal fileName As String) As Boolean
        Return Send(notifications, systemGeneratedSubject, systemGeneratedBody, serializeCustomDataToXml, attachments, fileName, Nothing)
    End Function

    ''' <summary>attachments: file paths separated by ";"; a path that does not exist is left out.</summary>
    Private Shared Function Send(ByVal notifications As AutoNotificationList, ByVal subject As String, ByVal body As String, ByVal customData As Func(Of MemoryStream), ByVal attachments As String, ByVal fileName As String, ByVal extraAddress As String) As Boolean
        Dim sent As Boolean = False
        If notifications Is Nothing Then Return False
        For Each row As DataRow In notifications
            Using mail As New MailMessage()
                For Each address In (Field(row, "EmailAddress") & ";" & extraAddress).Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                    If address.Trim() <> "" Then mail.To.Add(address.Trim())
                Next
                If mail.To.Count = 0 Then Continue For
                mail.Subject = Fill(Field(row, "Subject"), subject, body)
                mail.Body = Fill(Field(row, "Body"), subject, body, True)
                If attachments IsNot Nothing Then
                    For Each path In attachments.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                        If File.Exists(path) Then mail.Attachments.Add(New Attachment(path))
                    Next
                End If
                If customData IsNot Nothing Then mail.Attachments.Add(New Attachment(customData(), If(fileName, "data.xml"), "text/xml"))
                Using client As New SmtpClient()
                    client.Send(mail)
                End Using
                sent = True
            End Using
        Next
        Return sent
    End Function

    Private Shared Function Field(ByVal row As DataRow, ByVal name As String) As String
        Return If(row.Table.Columns.Contains(name) AndAlso Not IsDBNull(row(name)), CStr(row(name)), "")
    End Function

    Private Shared Function Fill(ByVal template As String, ByVal subject As String, ByVal body As String, Optional ByVal isBody As Boolean = False) As String
        If template.Trim() = "" Then Return If(isBody, body, subject)
        Return template.Replace("[SystemGeneratedSubject]", subject).Replace("[SystemGeneratedBody]", body)
    End Function

End Class
