DELIMITER //
CREATE PROCEDURE qryMMSControlInfo_GetUndefined(IN controlInfo VARCHAR(100), IN controlInfoSystemCode VARCHAR(50))
BEGIN
  -- a control info that the POS reports and the system does not define yet is added as undefined
  IF NOT EXISTS (SELECT 1 FROM ControlInfo c WHERE c.Description = controlInfo AND c.ControlInfoSystemCode = controlInfoSystemCode) THEN
    INSERT INTO ControlInfo (Description, ControlInfoSystemCode, Undefined) VALUES (controlInfo, controlInfoSystemCode, TRUE);
  END IF;
  SELECT c.ControlInfoID, c.Description, c.ControlInfoSystemCode, c.Undefined FROM ControlInfo c
  WHERE c.Description = controlInfo AND c.ControlInfoSystemCode = controlInfoSystemCode ORDER BY c.ControlInfoID LIMIT 1;
END//
DELIMITER ;
