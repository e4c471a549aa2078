DROP PROCEDURE IF EXISTS qryMMSContact_Delete;
DELIMITER //
CREATE PROCEDURE qryMMSContact_Delete(IN contactID BIGINT)
BEGIN
  DELETE zc FROM ZoneContact zc WHERE zc.ContactID = contactID;
  DELETE c FROM Contact c WHERE c.ContactID = contactID;
END//
DELIMITER ;
