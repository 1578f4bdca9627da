-- Project database template (011 copies Template.mdb for every new project; 008 and 010 read it).
-- Jet's ReplicationID keys are GUID columns holding '{UPPER-CASE}' text (other text is refused, as
-- Jet refuses it), made on insert like Jet's GenGUID(); the X_AutoNumber columns count up on insert
-- like Jet's AutoNumber; text compares without case as in Jet. Flags hold -1 (True) and 0.
-- WAL journal: a reader left open on one connection does not lock out a writer on another (Jet
-- allows that; SQLite's default journal would make the writer wait and fail).
PRAGMA journal_mode=WAL;

CREATE TABLE P_T (
P_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (P_ID IS NULL OR P_ID GLOB '{????????-????-????-????-????????????}' AND NOT P_ID GLOB '*[^-{}0-9A-F]*'),
  P_AutoNumber INT,
  P_Name TEXT COLLATE NOCASE,
  P_Date TEXT COLLATE NOCASE,
  P_Number TEXT COLLATE NOCASE,
  P_ProjectRef1 TEXT COLLATE NOCASE,
  P_Path TEXT COLLATE NOCASE,
  P_Language TEXT COLLATE NOCASE,
  P_MapNumber TEXT COLLATE NOCASE,
  P_DefTemplateSection TEXT COLLATE NOCASE,
  P_DefCatalogSection TEXT COLLATE NOCASE,
  P_DefTemplateSat TEXT COLLATE NOCASE,
  P_DefCatalogSat TEXT COLLATE NOCASE,
  P_DefTemplateMH TEXT COLLATE NOCASE,
  P_DefCatalogMH TEXT COLLATE NOCASE,
  P_Memo TEXT COLLATE NOCASE,
  P_ProgramVersion INT
);
CREATE TRIGGER P_T_AutoNumber AFTER INSERT ON P_T WHEN NEW.P_AutoNumber IS NULL BEGIN
  UPDATE P_T SET P_AutoNumber = (SELECT IFNULL(MAX(P_AutoNumber), 0) + 1 FROM P_T) WHERE rowid = NEW.rowid;
END;

CREATE TABLE S_T (
S_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (S_ID IS NULL OR S_ID GLOB '{????????-????-????-????-????????????}' AND NOT S_ID GLOB '*[^-{}0-9A-F]*'),
  S_AutoNumber INT,
S_Project_ID GUID COLLATE NOCASE CHECK (S_Project_ID IS NULL OR S_Project_ID GLOB '{????????-????-????-????-????????????}' AND NOT S_Project_ID GLOB '*[^-{}0-9A-F]*'),
S_Sat_ID GUID COLLATE NOCASE CHECK (S_Sat_ID IS NULL OR S_Sat_ID GLOB '{????????-????-????-????-????????????}' AND NOT S_Sat_ID GLOB '*[^-{}0-9A-F]*'),
  S_Counter INT,
  S_Internal_Type INT,
  S_Sectionname TEXT COLLATE NOCASE,
  S_City TEXT COLLATE NOCASE,
  S_Location TEXT COLLATE NOCASE,
  S_LocationDetails TEXT COLLATE NOCASE,
  S_LocationCode TEXT COLLATE NOCASE,
  S_Situation TEXT COLLATE NOCASE,
  S_StartStreet TEXT COLLATE NOCASE,
  S_Catchment TEXT COLLATE NOCASE,
  S_Division TEXT COLLATE NOCASE,
  S_Spare1 TEXT COLLATE NOCASE,
  S_Spare2 TEXT COLLATE NOCASE,
  S_Spare3 TEXT COLLATE NOCASE,
  S_Spare4 TEXT COLLATE NOCASE,
  S_Spare5 TEXT COLLATE NOCASE,
  S_SectionUse TEXT COLLATE NOCASE,
  S_SectionPurpose TEXT COLLATE NOCASE,
  S_SectionType TEXT COLLATE NOCASE,
  S_Type TEXT COLLATE NOCASE,
  S_Profile TEXT COLLATE NOCASE,
  S_PipeShape TEXT COLLATE NOCASE,
  S_PipeMaterial TEXT COLLATE NOCASE,
  S_Lining TEXT COLLATE NOCASE,
  S_LiningMethod TEXT COLLATE NOCASE,
  S_YearLayed TEXT COLLATE NOCASE,
  S_YearLayedText TEXT COLLATE NOCASE,
  S_StartNode TEXT COLLATE NOCASE,
  S_EndNode TEXT COLLATE NOCASE,
  S_StartNodeType TEXT COLLATE NOCASE,
  S_EndNodeType TEXT COLLATE NOCASE,
  S_PLR TEXT COLLATE NOCASE,
  S_SectionFlow TEXT COLLATE NOCASE,
  S_System TEXT COLLATE NOCASE,
  S_MHInfo1 TEXT COLLATE NOCASE,
  S_Zone TEXT COLLATE NOCASE,
  S_PipeDia DOUBLE,
  S_PipeWidth DOUBLE,
  S_PipeHeight DOUBLE,
  S_PipeLength DOUBLE,
  S_SectionLength DOUBLE,
  S_SectionlengthFeet DOUBLE,
  S_StartInvertAlt DOUBLE,
  S_EndInvertAlt DOUBLE,
  S_PipeStart_Y DOUBLE,
  S_PipeEnd_Y DOUBLE,
  S_AverageIncPct DOUBLE,
  S_Memo TEXT COLLATE NOCASE
);
CREATE TRIGGER S_T_AutoNumber AFTER INSERT ON S_T WHEN NEW.S_AutoNumber IS NULL BEGIN
  UPDATE S_T SET S_AutoNumber = (SELECT IFNULL(MAX(S_AutoNumber), 0) + 1 FROM S_T) WHERE rowid = NEW.rowid;
END;

CREATE TABLE SI_T (
SI_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (SI_ID IS NULL OR SI_ID GLOB '{????????-????-????-????-????????????}' AND NOT SI_ID GLOB '*[^-{}0-9A-F]*'),
  SI_AutoNumber INT,
SI_Section_ID GUID COLLATE NOCASE CHECK (SI_Section_ID IS NULL OR SI_Section_ID GLOB '{????????-????-????-????-????????????}' AND NOT SI_Section_ID GLOB '*[^-{}0-9A-F]*'),
SI_Client_ID GUID COLLATE NOCASE CHECK (SI_Client_ID IS NULL OR SI_Client_ID GLOB '{????????-????-????-????-????????????}' AND NOT SI_Client_ID GLOB '*[^-{}0-9A-F]*'),
  SI_Counter INT,
  SI_CatName TEXT COLLATE NOCASE,
  SI_InspTemplate TEXT COLLATE NOCASE,
  SI_InspName TEXT COLLATE NOCASE,
  SI_MapName TEXT COLLATE NOCASE,
  SI_InspectionDir TEXT COLLATE NOCASE,
  SI_Operator TEXT COLLATE NOCASE,
  SI_ContractNumber TEXT COLLATE NOCASE,
  SI_JobNumber TEXT COLLATE NOCASE,
  SI_VCRNumber1 TEXT COLLATE NOCASE,
  SI_Present TEXT COLLATE NOCASE,
  SI_ReasonOfInspection TEXT COLLATE NOCASE,
  SI_Cleaned TEXT COLLATE NOCASE,
  SI_Weather TEXT COLLATE NOCASE,
  SI_Vehicle TEXT COLLATE NOCASE,
  SI_Camera TEXT COLLATE NOCASE,
  SI_Preset TEXT COLLATE NOCASE,
  SI_WaterDrainage TEXT COLLATE NOCASE,
  SI_TapeLocation TEXT COLLATE NOCASE,
  SI_TypeLocation TEXT COLLATE NOCASE,
  SI_MediaNumber1 TEXT COLLATE NOCASE,
  SI_AxialRef TEXT COLLATE NOCASE,
  SI_Spare2 TEXT COLLATE NOCASE,
  SI_Spare3 TEXT COLLATE NOCASE,
  SI_Spare4 TEXT COLLATE NOCASE,
  SI_Spare8 TEXT COLLATE NOCASE,
  SI_Spare9 TEXT COLLATE NOCASE,
  SI_Material TEXT COLLATE NOCASE,
  SI_Dimension TEXT COLLATE NOCASE,
  SI_InspMethod TEXT COLLATE NOCASE,
  SI_InUse TEXT COLLATE NOCASE,
  SI_RapportNumber TEXT COLLATE NOCASE,
  SI_AddInfo TEXT COLLATE NOCASE,
  SI_InclinationFileName TEXT COLLATE NOCASE,
  SI_InternalState TEXT COLLATE NOCASE,
  SI_InspDate DATETIME,
  SI_InspectionStartTime DATETIME,
  SI_Date DATETIME,
  SI_Time DATETIME,
  SI_InspectedLength DOUBLE,
  SI_InclinationFlag SMALLINT,
  SI_fromManholeProtocol SMALLINT,
  SI_toManholeProtocol SMALLINT,
  SI_Memo TEXT COLLATE NOCASE
);
CREATE TRIGGER SI_T_AutoNumber AFTER INSERT ON SI_T WHEN NEW.SI_AutoNumber IS NULL BEGIN
  UPDATE SI_T SET SI_AutoNumber = (SELECT IFNULL(MAX(SI_AutoNumber), 0) + 1 FROM SI_T) WHERE rowid = NEW.rowid;
END;

CREATE TABLE SO_T (
SO_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (SO_ID IS NULL OR SO_ID GLOB '{????????-????-????-????-????????????}' AND NOT SO_ID GLOB '*[^-{}0-9A-F]*'),
SO_Inspecs_ID GUID COLLATE NOCASE CHECK (SO_Inspecs_ID IS NULL OR SO_Inspecs_ID GLOB '{????????-????-????-????-????????????}' AND NOT SO_Inspecs_ID GLOB '*[^-{}0-9A-F]*'),
SO_Sat_ID GUID COLLATE NOCASE CHECK (SO_Sat_ID IS NULL OR SO_Sat_ID GLOB '{????????-????-????-????-????????????}' AND NOT SO_Sat_ID GLOB '*[^-{}0-9A-F]*'),
  SO_Counter INT,
  SO_Position DOUBLE,
  SO_PositionFeet DOUBLE,
  SO_ToGoMeter DOUBLE,
  SO_BendClockH DOUBLE,
  SO_BendAngleDeg DOUBLE,
  SO_OpCode_TypeFlags INT,
  SO_OpCode TEXT COLLATE NOCASE,
  SO_Text TEXT COLLATE NOCASE,
  SO_Text_EN TEXT COLLATE NOCASE,
  SO_Remark TEXT COLLATE NOCASE,
  SO_ClockPosition1 TEXT COLLATE NOCASE,
  SO_ClockPosition2 TEXT COLLATE NOCASE,
  SO_Quant1 TEXT COLLATE NOCASE,
  SO_Quant2 TEXT COLLATE NOCASE,
  SO_Quant3 TEXT COLLATE NOCASE,
  SO_Unit1 TEXT COLLATE NOCASE,
  SO_Unit2 TEXT COLLATE NOCASE,
  SO_Unit3 TEXT COLLATE NOCASE,
  SO_Char1 TEXT COLLATE NOCASE,
  SO_Char2 TEXT COLLATE NOCASE,
  SO_Other1 TEXT COLLATE NOCASE,
  SO_Other2 TEXT COLLATE NOCASE,
  SO_Other3 TEXT COLLATE NOCASE,
  SO_Material TEXT COLLATE NOCASE,
  SO_Spare4 TEXT COLLATE NOCASE,
  SO_Spare5 TEXT COLLATE NOCASE,
  SO_WaterLevel TEXT COLLATE NOCASE,
  SO_ContinousDefect TEXT COLLATE NOCASE,
  SO_MPEGPosition TEXT COLLATE NOCASE,
  SO_PhotoFilename1 TEXT COLLATE NOCASE,
  SO_PhotoFilename2 TEXT COLLATE NOCASE,
  SO_Photonumber1 TEXT COLLATE NOCASE,
  SO_ClipFileName1 TEXT COLLATE NOCASE,
  SO_MaintGrade TEXT COLLATE NOCASE,
  SO_ClockAndFlag TEXT COLLATE NOCASE,
  SO_Joint SMALLINT,
  SO_PhotoFlag1 SMALLINT,
  SO_PhotoFlag2 SMALLINT,
  SO_ClipFlag1 SMALLINT,
  SO_SatFlag SMALLINT
);
-- Jet's relationships S_T -> SI_T -> SO_T delete in cascade: 011 deletes a section by its S_T row
-- only (deleteSec), and an observation left without its inspection breaks the grid's relation.
CREATE TRIGGER S_T_Cascade AFTER DELETE ON S_T BEGIN
  DELETE FROM SI_T WHERE SI_Section_ID = OLD.S_ID;
END;
CREATE TRIGGER SI_T_Cascade AFTER DELETE ON SI_T BEGIN
  DELETE FROM SO_T WHERE SO_Inspecs_ID = OLD.SI_ID;
END;

CREATE TABLE C_T (
C_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (C_ID IS NULL OR C_ID GLOB '{????????-????-????-????-????????????}' AND NOT C_ID GLOB '*[^-{}0-9A-F]*'),
  C_Type TEXT COLLATE NOCASE,
  C_Title TEXT COLLATE NOCASE,
  C_Name TEXT COLLATE NOCASE,
  C_Department TEXT COLLATE NOCASE,
  C_InCharge TEXT COLLATE NOCASE,
  C_Street TEXT COLLATE NOCASE,
  C_POBox TEXT COLLATE NOCASE,
  C_Location TEXT COLLATE NOCASE,
  C_Phone TEXT COLLATE NOCASE,
  C_Fax TEXT COLLATE NOCASE,
  C_Mobile TEXT COLLATE NOCASE,
  C_Email TEXT COLLATE NOCASE,
  C_Homepage TEXT COLLATE NOCASE,
  C_Remark TEXT COLLATE NOCASE
);

CREATE TABLE N_T (
N_ID GUID COLLATE NOCASE PRIMARY KEY NOT NULL DEFAULT ('{' || hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)) || '}') CHECK (N_ID IS NULL OR N_ID GLOB '{????????-????-????-????-????????????}' AND NOT N_ID GLOB '*[^-{}0-9A-F]*'),
  N_NodeName TEXT COLLATE NOCASE,
  N_ChamberShape TEXT COLLATE NOCASE,
  N_ShaftShape TEXT COLLATE NOCASE,
  N_DepthToInvert DOUBLE,
  N_ChamberDia DOUBLE,
  N_ChamberWidth DOUBLE,
  N_ChamberLength DOUBLE,
  N_ChamberHeigth DOUBLE,
  N_ShaftDia DOUBLE,
  N_ShaftWidth DOUBLE,
  N_ShaftLength DOUBLE,
  N_ShaftHeigth DOUBLE
);

CREATE TABLE NE_T (
NE_NODE_ID GUID COLLATE NOCASE CHECK (NE_NODE_ID IS NULL OR NE_NODE_ID GLOB '{????????-????-????-????-????????????}' AND NOT NE_NODE_ID GLOB '*[^-{}0-9A-F]*'),
NE_SECTION_ID GUID COLLATE NOCASE CHECK (NE_SECTION_ID IS NULL OR NE_SECTION_ID GLOB '{????????-????-????-????-????????????}' AND NOT NE_SECTION_ID GLOB '*[^-{}0-9A-F]*'),
  NE_Drop DOUBLE
);

-- The template's one project, section, inspection and first observation, which a new project
-- fills in (getIDs/setDB).
INSERT INTO P_T (P_AutoNumber) VALUES (1);
INSERT INTO S_T (S_Counter, S_Internal_Type, S_SectionFlow, S_Project_ID) SELECT 1, 1, '1', P_ID FROM P_T;
INSERT INTO SI_T (SI_Counter, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_InclinationFlag, SI_fromManholeProtocol, SI_toManholeProtocol) SELECT 1, S_ID, '1', 'D', 0, 0, 0 FROM S_T;
INSERT INTO SO_T (SO_Counter, SO_Inspecs_ID, SO_Position) SELECT 1, SI_ID, 0 FROM SI_T;
