DELIMITER //
CREATE PROCEDURE qryRENVATECAudit_Insert(IN auditDateTime DATETIME, IN auditCategoryID SMALLINT, IN auditEventID SMALLINT, IN auditTitle VARCHAR(255), IN auditDetails TEXT, IN userName VARCHAR(100), IN fullName VARCHAR(100), IN userEntityID INT, IN userEntity VARCHAR(100), IN eventEntityID INT, IN eventEntity VARCHAR(100), IN eventEntityLocalDateTime DATETIME, IN sourceIP VARCHAR(50), INOUT auditID BIGINT)
BEGIN
  INSERT INTO Audit (AuditDateTime, AuditCategoryID, AuditEventID, AuditTitle, AuditDetails, UserName, FullName, UserEntityID, UserEntity, EventEntityID, EventEntity, EventEntityLocalDateTime, SourceIP)
  VALUES (auditDateTime, auditCategoryID, auditEventID, auditTitle, auditDetails, userName, fullName, userEntityID, userEntity, eventEntityID, eventEntity, eventEntityLocalDateTime, sourceIP);
  SET auditID = LAST_INSERT_ID();
END//
DELIMITER ;
