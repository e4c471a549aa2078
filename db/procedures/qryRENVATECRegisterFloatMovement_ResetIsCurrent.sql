CREATE PROCEDURE qryRENVATECRegisterFloatMovement_ResetIsCurrent(IN entityId BIGINT)
UPDATE RegisterFloatMovement m SET m.IsCurrentValue = FALSE WHERE m.EntityID = entityId AND m.IsCurrentValue;
