DROP PROCEDURE IF EXISTS qryRENVATECLocalisation_Delete;
DELIMITER //
CREATE PROCEDURE qryRENVATECLocalisation_Delete(IN localisationID BIGINT)
BEGIN
  DELETE d FROM LocalisationData d JOIN Localisation l ON l.CultureName = d.CultureCode WHERE l.LocalisationID = localisationID;
  DELETE l FROM Localisation l WHERE l.LocalisationID = localisationID;
END//
DELIMITER ;
