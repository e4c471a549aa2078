CREATE PROCEDURE qryMMSAutoNotification_ListStoreByTypeTask(IN noticeType INT, IN taskNameId INT, IN entities TEXT)
SELECT * FROM AutoNotification
WHERE AutoNotification.NoticeType = noticeType AND AutoNotification.TaskNameID = taskNameId AND AutoNotification.IsActive
  AND FIND_IN_SET(AutoNotification.EntityID, entities);
