CREATE TABLE LocalisationDataType (
  SpecialType BIGINT PRIMARY KEY,
  Description VARCHAR(100),
  DefaultSectionName VARCHAR(100),
  DefaultSubsection VARCHAR(100)
);
-- One row for each LocalisationService.LocalisationType value, its default section and subsection named like it.
INSERT INTO LocalisationDataType (SpecialType, Description) VALUES (0, 'TextTranslation'), (1, 'DropDownListTranslation'), (2, 'FeeTranslation'),
  (3, 'FeeDescriptionTranslation'), (4, 'FeeTypeTranslation'), (5, 'DropDownListGroupTranslation'), (6, 'CalendarMonthTranslation'), (7, 'MenuSectionTranslation'),
  (8, 'MenuGroupTranslation'), (9, 'MenuItemTranslation'), (10, 'ReportFieldTranslation'), (11, 'ReferenceDataTranslation'), (12, 'DataDrivenMessages');
UPDATE LocalisationDataType SET DefaultSectionName = Description, DefaultSubsection = Description;
