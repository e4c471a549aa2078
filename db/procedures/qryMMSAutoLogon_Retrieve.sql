DELIMITER //
CREATE PROCEDURE qryMMSAutoLogon_Retrieve(IN autoLogonId CHAR(36), OUT userName VARCHAR(256))
BEGIN
  -- A token is redeemed once: it is read, then removed.
  SET userName = (SELECT a.UserName FROM AutoLogon a WHERE a.AutoLogonID = autoLogonId);
  DELETE a FROM AutoLogon a WHERE a.AutoLogonID = autoLogonId;
END//
DELIMITER ;
