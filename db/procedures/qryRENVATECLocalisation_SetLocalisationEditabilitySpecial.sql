CREATE PROCEDURE qryRENVATECLocalisation_SetLocalisationEditabilitySpecial(IN resourceType VARCHAR(100), IN resourceKey VARCHAR(255), IN editability BOOLEAN, IN specialtype BIGINT)
UPDATE LocalisationData d SET d.Editable = editability WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.ResourceKey = resourceKey AND d.SpecialType = specialtype;
