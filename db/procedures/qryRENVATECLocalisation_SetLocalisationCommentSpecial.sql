CREATE PROCEDURE qryRENVATECLocalisation_SetLocalisationCommentSpecial(IN resourceType VARCHAR(100), IN resourceKey VARCHAR(255), IN comment TEXT, IN specialtype BIGINT)
UPDATE LocalisationData d SET d.Comment = comment WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.ResourceKey = resourceKey AND d.SpecialType = specialtype;
