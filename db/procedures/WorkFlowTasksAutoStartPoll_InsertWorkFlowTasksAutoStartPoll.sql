CREATE PROCEDURE WorkFlowTasksAutoStartPoll_InsertWorkFlowTasksAutoStartPoll(IN taskId BIGINT, IN autoStartPollTaskId BIGINT)
INSERT INTO WorkFlowTasksAutoStartPoll (TaskId, AutoStartPollTaskId) VALUES (taskId, autoStartPollTaskId);
