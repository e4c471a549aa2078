CREATE PROCEDURE qryMMSAutoNotification_CountByTypeTask(IN noticeType INT, IN taskNameId INT, IN activeOnly BOOLEAN)
SELECT COUNT(*) FROM AutoNotification
WHERE AutoNotification.NoticeType = noticeType AND AutoNotification.TaskNameID = taskNameId AND (AutoNotification.IsActive OR NOT activeOnly);
