CREATE PROCEDURE qryRENVATECFilterCondition_GetByGroup(IN filterGroupId INT)
  SELECT c.FilterConditionId, c.FilterGroupId, c.FieldName, c.FilterOperator, c.FilterType, c.Value, c.`Order` FROM FilterCondition c WHERE c.FilterGroupId = filterGroupId ORDER BY c.`Order`, c.FilterConditionId;
