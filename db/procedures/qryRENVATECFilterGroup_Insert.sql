DROP PROCEDURE IF EXISTS qryRENVATECFilterGroup_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECFilterGroup_Insert(IN parentId INT, IN joinType INT, IN `order` INT, OUT filterGroupId INT)
BEGIN
  INSERT INTO FilterGroup (ParentId, JoinType, `Order`) VALUES (parentId, joinType, `order`);
  SET filterGroupId = LAST_INSERT_ID();
END//
DELIMITER ;
