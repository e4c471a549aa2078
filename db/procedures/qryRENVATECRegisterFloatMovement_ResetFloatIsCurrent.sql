CREATE PROCEDURE qryRENVATECRegisterFloatMovement_ResetFloatIsCurrent(IN entityId BIGINT, IN floatNumber INT)
UPDATE RegisterFloatMovement m SET m.IsCurrentValue = FALSE WHERE m.EntityID = entityId AND m.FloatNumber = floatNumber AND m.IsCurrentValue;
