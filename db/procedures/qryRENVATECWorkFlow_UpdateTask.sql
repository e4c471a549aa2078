CREATE PROCEDURE qryRENVATECWorkFlow_UpdateTask(IN taskParentID BIGINT, IN sequenceNo BIGINT, IN taskID BIGINT)
UPDATE WorkFlowTasks t SET t.TaskParentID = taskParentID, t.SequenceNo = sequenceNo WHERE t.TaskID = taskID;
