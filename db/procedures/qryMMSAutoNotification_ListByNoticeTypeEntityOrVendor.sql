CREATE PROCEDURE qryMMSAutoNotification_ListByNoticeTypeEntityOrVendor(IN noticeType INT, IN entityId BIGINT, IN vendorID BIGINT)
SELECT * FROM AutoNotification
WHERE AutoNotification.NoticeType = noticeType AND AutoNotification.IsActive
  AND (AutoNotification.EntityID = entityId OR AutoNotification.VendorID = vendorID);
