CREATE PROCEDURE qryMMSXSLTManager_Update(IN xsltManagerId BIGINT, IN name VARCHAR(100), IN description VARCHAR(255), IN storedProcedure VARCHAR(128), IN userAccess BOOLEAN, IN instructions TEXT,
  IN fileName VARCHAR(255), IN frequency VARCHAR(50), IN active BOOLEAN, IN businessCalendar BOOLEAN, IN checkExportStatus BOOLEAN, IN serviceMethod VARCHAR(255), IN periodEndDateInFilename BOOLEAN)
UPDATE XSLTManager m SET m.Name = name, m.Description = description, m.StoredProcedure = storedProcedure, m.UserAccess = userAccess, m.Instructions = instructions, m.FileName = fileName,
  m.Frequency = frequency, m.Active = active, m.BusinessCalendar = businessCalendar, m.CheckExportStatus = checkExportStatus, m.ServiceMethod = serviceMethod, m.PeriodEndDateInFilename = periodEndDateInFilename
WHERE m.XSLTManagerID = xsltManagerId;
