DROP PROCEDURE IF EXISTS qryRENVATECLocalisation_GetTranslationSpecial;
DELIMITER //
CREATE PROCEDURE qryRENVATECLocalisation_GetTranslationSpecial(IN cultureCode VARCHAR(20), IN resourceType VARCHAR(100), IN resourceKey VARCHAR(255), IN specialtype BIGINT, OUT result TEXT)
BEGIN
  -- the culture's value, else its parent's (up the chain), else the default (culture '')
  DECLARE culture VARCHAR(20) DEFAULT cultureCode;
  DECLARE depth INT DEFAULT 0;
  SET result = NULL;
  WHILE result IS NULL AND culture IS NOT NULL AND depth < 10 DO
    SET result = (SELECT d.ResourceValue FROM LocalisationData d WHERE d.CultureCode = culture AND d.ResourceType = resourceType AND d.ResourceKey = resourceKey AND d.SpecialType = specialtype);
    SET culture = (SELECT p.CultureName FROM Localisation l JOIN Localisation p ON p.LocalisationID = l.Parent WHERE l.CultureName = culture);
    SET depth = depth + 1;
  END WHILE;
  IF result IS NULL THEN
    SET result = (SELECT d.ResourceValue FROM LocalisationData d WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.ResourceKey = resourceKey AND d.SpecialType = specialtype);
  END IF;
END//
DELIMITER ;
