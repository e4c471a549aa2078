CREATE PROCEDURE qryMMSControlInfo_Insert(IN controlInfo VARCHAR(100), IN controlInfoSystemCode VARCHAR(50))
INSERT INTO ControlInfo (Description, ControlInfoSystemCode) VALUES (controlInfo, controlInfoSystemCode);
