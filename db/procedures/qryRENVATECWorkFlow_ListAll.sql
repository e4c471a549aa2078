CREATE PROCEDURE qryRENVATECWorkFlow_ListAll()
SELECT t.*, p.TemplateName FROM WorkFlowTasks t JOIN WorkFlowTemplate p ON p.TemplateID = t.TemplateID ORDER BY p.TemplateName, COALESCE(t.TaskParentID, 0), t.SequenceNo, t.TaskID;
