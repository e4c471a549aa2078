CREATE PROCEDURE qryMMSAutoNotification_ListNonStoreByTypeTask(IN noticeType INT, IN taskNameId INT)
SELECT * FROM AutoNotification
WHERE AutoNotification.NoticeType = noticeType AND AutoNotification.TaskNameID = taskNameId AND AutoNotification.IsActive
  AND AutoNotification.EntityID IS NULL;
