CREATE PROCEDURE qryMMSAutoNotification_ListByNoticeType(IN noticeType INT, IN entityList TEXT)
SELECT * FROM AutoNotification
WHERE AutoNotification.NoticeType = noticeType AND AutoNotification.IsActive
  AND (entityList = '' OR AutoNotification.EntityID IS NULL OR FIND_IN_SET(AutoNotification.EntityID, entityList));
