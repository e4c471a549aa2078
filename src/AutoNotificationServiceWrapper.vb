' Exposes the shared AutoNotificationService through the IAutoNotificationService interface, so
' callers can hold an instance instead of calling shared methods. Most members pass their
' arguments through unchanged and return the Boolean or list the service produces. The overload
' that takes a custom-data serializer works differently. It first looks up the notifications
' configured for the notice type, optionally narrowed to one entity. It hands that list to the
' sending call only when the list is non-empty, so with nothing configured no send is attempted
' and False comes back.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Services.Interfaces
Public Class AutoNotificationServiceWrapper
    Implements IAutoNotificationService

#Region "Interface Implementation"

    ''' <summary>
    ''' The Boolean comes straight from the shared service, so what True means (sent, queued,
    ''' matched) is decided there, not here.
    ''' </summary>
    Public Function SendAutoNotificationByNoticeType(noticeType As AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long) As Boolean Implements IAutoNotificationService.SendAutoNotificationByNoticeType

        Return AutoNotificationService.SendAutoNotificationByNoticeType(noticeType, systemGeneratedSubject, systemGeneratedBody, userId, entityId)

    End Function

    ''' <summary>
    ''' Identical to the five-argument overload except that the attachments string is passed through
    ''' as given.
    ''' </summary>
    Public Function SendAutoNotificationByNoticeType(noticeType As AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, attachments As String) As Boolean Implements IAutoNotificationService.SendAutoNotificationByNoticeType

        Return AutoNotificationService.SendAutoNotificationByNoticeType(noticeType, systemGeneratedSubject, systemGeneratedBody, userId, entityId, attachments)

    End Function

    ''' <summary>
    ''' Optional values are forwarded as received: vendorID defaults to 0 and the attachment and
    ''' auto-select e-mail/SMS strings to Nothing, so the service alone decides how those defaults
    ''' behave.
    ''' </summary>
    Public Function SendAutoNotificationByNoticeTypeAndEntityOrVendor(noticeType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, Optional vendorID As Long = 0, Optional attachments As String = Nothing, Optional systemAutoSelectEmailAddress As String = Nothing, Optional systemAutoSelectSMS As String = Nothing) As Boolean Implements IAutoNotificationService.SendAutoNotificationByNoticeTypeAndEntityOrVendor
        Return AutoNotificationService.SendAutoNotificationByNoticeTypeAndEntityOrVendor(noticeType, systemGeneratedSubject, systemGeneratedBody, userId, entityId, vendorID, attachments, systemAutoSelectEmailAddress, systemAutoSelectSMS)
    End Function

    Public Function SendAutoNotificationByNoticeTypeAndTask(noticeType As AutoNotificationType, taskNameId As Integer, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, Optional attachments As String = Nothing, Optional fileName As String = Nothing) As Boolean Implements IAutoNotificationService.SendAutoNotificationByNoticeTypeAndTask

        ' This overload takes taskNameId second, unlike the other notice-type overloads; keep the
        ' argument order aligned with the service signature when editing.
        Return AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(noticeType, _
                                                                               taskNameId, _
                                                                               systemGeneratedSubject, _
                                                                               systemGeneratedBody, _
                                                                               userId, _
                                                                               entityId, _
                                                                               attachments, _
                                                                               fileName)

    End Function

    ''' <summary>
    ''' entityList defaults to Nothing and is passed on as Nothing, not replaced by an empty list.
    ''' </summary>
    Public Function GetByNoticeType(noticeType As AutoNotificationType, Optional entityList As System.Collections.Generic.List(Of Long) = Nothing) As AutoNotificationList Implements IAutoNotificationService.GetByNoticeType

        Return AutoNotificationService.GetByNoticeType(noticeType, entityList)

    End Function

#End Region

#Region "Wrapper"

    Public Function SendAutoNotificationByNoticeType(noticeType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType, _
                                                     systemGeneratedSubject As String, _
                                                     systemGeneratedBody As String, _
                                                     userId As Int64, _
                                                     entityId As Int64, _
                                                     serializeCustomDataToXml As System.Func(Of System.IO.MemoryStream), _
                                                     Optional attachments As String = Nothing, _
                                                     Optional fileName As String = Nothing) As Boolean Implements IAutoNotificationService.SendAutoNotificationByNoticeType

        ' Only a positive id is added. For example, entityId = 0 queries with an empty list while
        ' entityId = 15 queries with {15}; the original entityId is still passed to the send call
        ' either way.
        Dim entityIdList As New List(Of Int64)
        If entityId > 0 Then
            entityIdList.Add(entityId)
        End If

        Dim autoNotificationList As AutoNotificationList = AutoNotificationService.GetByNoticeType(noticeType, entityIdList)

        ' An empty lookup returns False without calling the sender; otherwise the fetched list
        ' itself is handed to the send call along with the serializer callback.
        If autoNotificationList.Count = 0 Then
            Return False
        Else
            Return AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(autoNotificationList, noticeType, systemGeneratedSubject, systemGeneratedBody, userId, entityId, serializeCustomDataToXml, attachments, fileName)
        End If


    End Function

#End Region

End Class
