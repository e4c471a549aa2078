CREATE PROCEDURE qryRENVATECLocalisation_GetLocalisationTypeDetails(IN specialType BIGINT)
SELECT t.SpecialType, t.Description, t.DefaultSectionName, t.DefaultSubsection FROM LocalisationDataType t WHERE t.SpecialType = specialType;
