DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionCheckList_InsertByTypeByLink(IN checkListType VARCHAR(50), IN linkID BIGINT, IN entityID BIGINT, IN statusValue INT, IN comment VARCHAR(1000), IN checkedBy VARCHAR(100))
BEGIN
  INSERT INTO TransactionCheckList (CheckListType, LinkID, EntityID, StatusValue, Comment, CheckedBy, CheckedDate) VALUES (checkListType, linkID, entityID, statusValue, comment, checkedBy, NOW());
  SELECT LAST_INSERT_ID() AS TransactionCheckListID;
END//
DELIMITER ;
