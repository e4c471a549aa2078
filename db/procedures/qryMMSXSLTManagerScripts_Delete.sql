DROP PROCEDURE IF EXISTS qryMMSXSLTManagerScripts_Delete;
CREATE PROCEDURE qryMMSXSLTManagerScripts_Delete(IN xsltManagerScriptId BIGINT)
DELETE s FROM XSLTManagerScripts s WHERE s.XSLTManagerScriptID = xsltManagerScriptId;
