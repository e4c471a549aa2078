CREATE PROCEDURE qryMMSXSLTManagerScripts_Insert(IN xsltManagerId BIGINT, IN script MEDIUMTEXT)
INSERT INTO XSLTManagerScripts (XSLTManagerID, Script) VALUES (xsltManagerId, script);
