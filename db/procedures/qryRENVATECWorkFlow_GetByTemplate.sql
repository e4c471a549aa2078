CREATE PROCEDURE qryRENVATECWorkFlow_GetByTemplate(IN templateID BIGINT)
SELECT t.* FROM WorkFlowTasks t WHERE t.TemplateID = templateID ORDER BY COALESCE(t.TaskParentID, 0), t.SequenceNo, t.TaskID;
