CREATE PROCEDURE qryRENVATECFilterGroup_GetByParentGroup(IN filterGroupId INT)
  SELECT g.FilterGroupId, g.ParentId, g.JoinType, g.`Order` FROM FilterGroup g WHERE g.ParentId = filterGroupId ORDER BY g.`Order`, g.FilterGroupId;
