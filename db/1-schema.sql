-- DORVADEX's database: the tables and stored procedures that the designers call, for MariaDB
-- (the database dbo). stubs/SqlServer hands the calls of SQL Server's clients on to it.

CREATE TABLE SystemForms (
  FormName VARCHAR(100) NOT NULL,
  DbCustom VARCHAR(100) NOT NULL DEFAULT '',
  FormType INT NOT NULL,
  PRIMARY KEY (FormName, DbCustom)
);

CREATE TABLE SystemTexts (
  TextLang VARCHAR(40) NOT NULL DEFAULT '',
  TextCode VARCHAR(40) NOT NULL,
  TextRtf LONGTEXT NOT NULL,
  PRIMARY KEY (TextLang, TextCode)
);

-- LayoutID 0 is a form's standard layout; custom layouts take the next free number.
CREATE TABLE SystemFormLayouts (
  LayoutID INT NOT NULL,
  FormName VARCHAR(100) NOT NULL,
  DataIndex INT NOT NULL,
  DbCustom VARCHAR(100) NOT NULL DEFAULT '',
  LayoutXml LONGTEXT NOT NULL,
  PRIMARY KEY (LayoutID, FormName, DataIndex, DbCustom)
);

-- The properties that the layout keeps for each control type, as "Name,Text,Left".
CREATE TABLE SystemFormSaveXML (
  ItemType VARCHAR(100) NOT NULL PRIMARY KEY,
  ItemProperties TEXT NOT NULL
);

CREATE TABLE SystemEditTypes (
  EditID INT NOT NULL PRIMARY KEY,
  EditName VARCHAR(40) NOT NULL UNIQUE
);

CREATE TABLE SystemTableFields (
  TbName VARCHAR(100) NOT NULL,
  FieldName VARCHAR(100) NOT NULL,
  FieldCaption VARCHAR(100) NOT NULL DEFAULT '',
  FieldWidth INT NOT NULL DEFAULT 0,
  FieldDataType VARCHAR(40) NOT NULL DEFAULT '',
  FieldEditType VARCHAR(40) NOT NULL DEFAULT '',
  FieldVisible BOOLEAN NOT NULL DEFAULT TRUE,
  FieldChars INT NOT NULL DEFAULT 0,
  FieldQtScript VARCHAR(200) NOT NULL DEFAULT '',
  FieldDefault VARCHAR(100) NOT NULL DEFAULT '',
  FieldOrdinal INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TbName, FieldName)
);

DELIMITER //

CREATE PROCEDURE uspSystemForm_type(IN pFormName VARCHAR(100), IN pDbCustom VARCHAR(100))
BEGIN
  SELECT FormType FROM SystemForms WHERE FormName = pFormName
   ORDER BY DbCustom = pDbCustom DESC LIMIT 1;
END //

-- The text in the language asked for, else the one for every language ('').
CREATE PROCEDURE uspSystemText(IN pLang VARCHAR(40), IN pTextCode VARCHAR(40))
BEGIN
  SELECT TextRtf FROM SystemTexts WHERE TextCode = pTextCode AND TextLang IN (pLang, '')
   ORDER BY TextLang = pLang DESC LIMIT 1;
END //

-- 1 for a grid layout (root <Layout>, with attributes or empty too), 2 for a form layout (root <LAYOUT>), else 0.
CREATE PROCEDURE uspSystemFormLayout_type(IN pLayoutID INT, IN pFormName VARCHAR(100), IN pDataIndex INT, IN pDbCustom VARCHAR(100))
BEGIN
  SELECT CASE WHEN LayoutXml LIKE BINARY '%<LAYOUT>%' THEN 2
              WHEN LayoutXml REGEXP BINARY '<Layout[[:space:]/>]' THEN 1 ELSE 0 END
    FROM SystemFormLayouts
   WHERE LayoutID = pLayoutID AND FormName = pFormName AND DataIndex = pDataIndex AND DbCustom = pDbCustom;
END //

CREATE PROCEDURE uspSystemForm_XML_read(IN pLayoutID INT, IN pFormName VARCHAR(100), IN pDataIndex INT, IN pDbCustom VARCHAR(100))
BEGIN
  SELECT LayoutXml FROM SystemFormLayouts
   WHERE LayoutID = pLayoutID AND FormName = pFormName AND DataIndex = pDataIndex AND DbCustom = pDbCustom;
END //

CREATE PROCEDURE uspSystemForm_XML_exist(IN pLayoutID INT, IN pFormName VARCHAR(100), IN pDataIndex INT, IN pDbCustom VARCHAR(100))
BEGIN
  SELECT EXISTS (SELECT 1 FROM SystemFormLayouts
                  WHERE LayoutID = pLayoutID AND FormName = pFormName AND DataIndex = pDataIndex AND DbCustom = pDbCustom);
END //

CREATE PROCEDURE uspSystemForm_XML_save(IN pLayoutID INT, IN pFormName VARCHAR(100), IN pDataIndex INT, IN pDbCustom VARCHAR(100), IN pXml LONGTEXT)
BEGIN
  INSERT INTO SystemFormLayouts (LayoutID, FormName, DataIndex, DbCustom, LayoutXml)
  VALUES (pLayoutID, pFormName, pDataIndex, pDbCustom, pXml)
  ON DUPLICATE KEY UPDATE LayoutXml = pXml;
END //

CREATE PROCEDURE uspSystemForm_XML_custom(IN pFormName VARCHAR(100), IN pDataIndex INT, IN pDbCustom VARCHAR(100), IN pXml LONGTEXT)
BEGIN
  DECLARE vLayoutID INT;
  SELECT COALESCE(MAX(LayoutID), 0) + 1 INTO vLayoutID FROM SystemFormLayouts;
  INSERT INTO SystemFormLayouts (LayoutID, FormName, DataIndex, DbCustom, LayoutXml)
  VALUES (vLayoutID, pFormName, pDataIndex, pDbCustom, pXml);
  SELECT vLayoutID;
END //

CREATE PROCEDURE uspSystemFormSaveXML()
BEGIN
  SELECT ItemType, ItemProperties FROM SystemFormSaveXML ORDER BY ItemType;
END //

DELIMITER ;
