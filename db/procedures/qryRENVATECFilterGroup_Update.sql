CREATE PROCEDURE qryRENVATECFilterGroup_Update(IN filterGroupId INT, IN joinType INT)
  UPDATE FilterGroup g SET g.JoinType = joinType WHERE g.FilterGroupId = filterGroupId;
