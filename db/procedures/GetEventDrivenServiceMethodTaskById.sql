DROP PROCEDURE IF EXISTS GetEventDrivenServiceMethodTaskById;
CREATE PROCEDURE GetEventDrivenServiceMethodTaskById(IN taskNameId BIGINT)
SELECT t.* FROM ServiceMethodTask t WHERE t.NameId = taskNameId;
