CREATE TABLE LibraryGroup (
  LibraryGroupID BIGINT AUTO_INCREMENT PRIMARY KEY,
  LibraryGroup VARCHAR(200) NOT NULL,
  Parent BIGINT,
  LibraryLevel INT,
  SortOrder INT,
  LanguageID BIGINT,
  ShoppingCart BOOLEAN NOT NULL DEFAULT 0
);
