CREATE PROCEDURE ServerRequest_Save(IN EntityID BIGINT, IN RequestID VARCHAR(100), IN SessionUserID VARCHAR(50), IN SessionUserName VARCHAR(256),
  IN Parameter1 TEXT, IN Parameter2 TEXT, IN Parameter3 TEXT, IN Parameter4 TEXT, IN Parameter5 TEXT, IN Parameter6 TEXT, IN Parameter7 TEXT, IN Parameter8 TEXT, IN Parameter9 TEXT, IN Parameter10 TEXT)
INSERT INTO ServerRequest (EntityID, RequestID, SessionUserID, SessionUserName, Parameter1, Parameter2, Parameter3, Parameter4, Parameter5, Parameter6, Parameter7, Parameter8, Parameter9, Parameter10)
VALUES (EntityID, RequestID, SessionUserID, SessionUserName, Parameter1, Parameter2, Parameter3, Parameter4, Parameter5, Parameter6, Parameter7, Parameter8, Parameter9, Parameter10);
