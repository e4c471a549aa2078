CREATE TABLE ServerRequest (
  ServerRequestID BIGINT AUTO_INCREMENT PRIMARY KEY,
  RequestID VARCHAR(100) NOT NULL,
  EntityID BIGINT,
  SessionUserID VARCHAR(50),
  SessionUserName VARCHAR(256),
  Parameter1 TEXT, Parameter2 TEXT, Parameter3 TEXT, Parameter4 TEXT, Parameter5 TEXT,
  Parameter6 TEXT, Parameter7 TEXT, Parameter8 TEXT, Parameter9 TEXT, Parameter10 TEXT,
  RequestStatus INT NOT NULL DEFAULT 0,
  Created DATETIME DEFAULT CURRENT_TIMESTAMP
);
