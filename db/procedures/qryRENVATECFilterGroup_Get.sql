CREATE PROCEDURE qryRENVATECFilterGroup_Get(IN id INT)
  SELECT g.FilterGroupId, g.ParentId, g.JoinType, g.`Order` FROM FilterGroup g WHERE g.FilterGroupId = id;
