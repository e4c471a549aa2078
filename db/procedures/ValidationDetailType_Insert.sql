DROP PROCEDURE IF EXISTS ValidationDetailType_Insert;
CREATE PROCEDURE ValidationDetailType_Insert(IN validationDetailTypeID BIGINT, IN pollPOSID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200), IN currentTime DATETIME, IN value6 BOOLEAN)
INSERT INTO ValidationDetailType (ValidationDetailTypeID, PollPOSID, Code, Description, CreateDate, Visible) VALUES (validationDetailTypeID, pollPOSID, code, description, currentTime, value6);
