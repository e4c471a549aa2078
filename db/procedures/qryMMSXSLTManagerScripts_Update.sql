DROP PROCEDURE IF EXISTS qryMMSXSLTManagerScripts_Update;
CREATE PROCEDURE qryMMSXSLTManagerScripts_Update(IN xsltManagerScriptId BIGINT, IN script MEDIUMTEXT, IN headerText TEXT)
UPDATE XSLTManagerScripts s SET s.Script = script, s.HeaderText = headerText WHERE s.XSLTManagerScriptID = xsltManagerScriptId;
