DROP PROCEDURE IF EXISTS ListEventDrivenServiceMethodTasksByEvent;
CREATE PROCEDURE ListEventDrivenServiceMethodTasksByEvent(IN eventId BIGINT)
SELECT t.* FROM ServiceMethodTask t WHERE t.EventID = eventId ORDER BY t.NameId;
