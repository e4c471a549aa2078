Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification

Namespace Interfaces
    Public Interface IAutoNotificationService
        ''' <summary>
        ''' The first two SendAutoNotificationByNoticeType overloads differ only by a trailing
        ''' attachments string; the third one below adds a serializer callback.
        ''' </summary>
        Function SendAutoNotificationByNoticeType(noticeType As AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long) As Boolean
        Function SendAutoNotificationByNoticeType(noticeType As AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, attachments As String) As Boolean
        ''' <summary>
        ''' Adds a vendor scope: vendorID defaults to 0, while attachments,
        ''' systemAutoSelectEmailAddress and systemAutoSelectSMS default to Nothing.
        ''' </summary>
        Function SendAutoNotificationByNoticeTypeAndEntityOrVendor(noticeType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, Optional vendorID As Long = 0, Optional attachments As String = Nothing, Optional systemAutoSelectEmailAddress As String = Nothing, Optional systemAutoSelectSMS As String = Nothing) As Boolean
        ''' <summary>
        ''' Ties the notice to a task through taskNameId; attachments and fileName are optional.
        ''' </summary>
        Function SendAutoNotificationByNoticeTypeAndTask(noticeType As AutoNotificationType, taskNameId As Integer, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Long, entityId As Long, Optional attachments As String = Nothing, Optional fileName As String = Nothing) As Boolean
        ''' <summary>
        ''' entityList is optional and defaults to Nothing.
        ''' </summary>
        Function GetByNoticeType(noticeType As AutoNotificationType, Optional entityList As System.Collections.Generic.List(Of Long) = Nothing) As AutoNotificationList
        ''' <summary>
        ''' serializeCustomDataToXml is a Func that returns a MemoryStream, so the implementation
        ''' decides whether and when to run it; Int64 here is the same type as Long elsewhere, and
        ''' every send returns Boolean.
        ''' </summary>
        Function SendAutoNotificationByNoticeType(noticeType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType, systemGeneratedSubject As String, systemGeneratedBody As String, userId As Int64, entityId As Int64, serializeCustomDataToXml As System.Func(Of System.IO.MemoryStream), Optional attachments As String = Nothing, Optional fileName As String = Nothing) As Boolean
    End Interface
End Namespace
