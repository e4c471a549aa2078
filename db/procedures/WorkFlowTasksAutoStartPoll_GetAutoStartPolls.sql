CREATE PROCEDURE WorkFlowTasksAutoStartPoll_GetAutoStartPolls(IN taskId BIGINT)
SELECT a.Id, a.TaskId, a.AutoStartPollTaskId, t.Description AS AutoStartTaskName FROM WorkFlowTasksAutoStartPoll a JOIN WorkFlowTasks t ON t.TaskID = a.AutoStartPollTaskId
WHERE a.TaskId = taskId ORDER BY a.Id;
