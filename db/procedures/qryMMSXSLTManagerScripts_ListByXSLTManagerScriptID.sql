DROP PROCEDURE IF EXISTS qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID;
CREATE PROCEDURE qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID(IN xsltManagerScriptId BIGINT)
SELECT s.XSLTManagerScriptID, s.XSLTManagerID, s.Script, s.HeaderText FROM XSLTManagerScripts s WHERE s.XSLTManagerScriptID = xsltManagerScriptId;
