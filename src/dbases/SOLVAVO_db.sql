-- efadb: reference database dbases/SOLVAVO_db.mdb, made by the build with sqlite3 when absent.
-- Every table and column the program names in this database; the rows are a small illustrative set
-- (one member state and year, and an earlier year with one element) with which start-up and each job
-- can run. Types follow the DAO stand-in:
-- INTEGER=Long, SMALLINT=Integer, DOUBLE=Double, BOOLEAN=Yes/No (-1/0), DATETIME=Date, VARCHAR(n)=Text(n),
-- LONGTEXT=Memo, INTEGER PRIMARY KEY AUTOINCREMENT=AutoNumber.
BEGIN TRANSACTION;

CREATE TABLE [Version] (
  [Version type] VARCHAR(50) COLLATE NOCASE,
  [SOLVAVO Year] INTEGER,
  [Version] DATETIME
);
INSERT INTO [Version] ([Version type], [SOLVAVO Year], [Version]) VALUES ('Impact data', NULL, '2018-06-01 00:00:00');
INSERT INTO [Version] ([Version type], [SOLVAVO Year], [Version]) VALUES ('TeltaFen data', NULL, '2015-06-01 00:00:00');
INSERT INTO [Version] ([Version type], [SOLVAVO Year], [Version]) VALUES ('SOLVAVO data', 2015, '2015-06-01 00:00:00');
INSERT INTO [Version] ([Version type], [SOLVAVO Year], [Version]) VALUES ('SOLVAVO data', 2014, '2014-06-01 00:00:00');

CREATE TABLE [SOLVAVO Years] (
  [SOLVAVO Year] INTEGER,
  [Latest] VARCHAR(1) COLLATE NOCASE
);
INSERT INTO [SOLVAVO Years] ([SOLVAVO Year], [Latest]) VALUES (2015, 'Y');
INSERT INTO [SOLVAVO Years] ([SOLVAVO Year], [Latest]) VALUES (2014, 'N');

CREATE TABLE [Member States] (
  [Member State ID] INTEGER,
  [Member State Name] VARCHAR(100) COLLATE NOCASE,
  [Member State Code] VARCHAR(10) COLLATE NOCASE
);
INSERT INTO [Member States] ([Member State ID], [Member State Name], [Member State Code]) VALUES (1, 'Exampleland', 'EX');
INSERT INTO [Member States] ([Member State ID], [Member State Name], [Member State Code]) VALUES (2, 'Sampleland', 'SA');

CREATE TABLE [Units] (
  [Unit ID] INTEGER,
  [Unit Name Long] VARCHAR(50) COLLATE NOCASE,
  [Unit Name Short] VARCHAR(20) COLLATE NOCASE,
  [Description] LONGTEXT COLLATE NOCASE
);
INSERT INTO [Units] ([Unit ID], [Unit Name Long], [Unit Name Short], [Description]) VALUES (1, 'Square metres', 'm²', 'Area of the feature');
INSERT INTO [Units] ([Unit ID], [Unit Name Long], [Unit Name Short], [Description]) VALUES (2, 'Metres', 'm', 'Length of the feature');
INSERT INTO [Units] ([Unit ID], [Unit Name Long], [Unit Name Short], [Description]) VALUES (3, 'Number', 'no.', 'Number of items, e.g. trees');

CREATE TABLE [Elements] (
  [Element ID] INTEGER,
  [Element name short] VARCHAR(100) COLLATE NOCASE,
  [Element name long] VARCHAR(255) COLLATE NOCASE,
  [Desc] LONGTEXT COLLATE NOCASE,
  [Not in production] VARCHAR(1) COLLATE NOCASE,
  [Arable Adjacent] VARCHAR(1) COLLATE NOCASE,
  [Unit ID] INTEGER,
  [Conversion] DOUBLE,
  [Weighting] DOUBLE
);
INSERT INTO [Elements] ([Element ID], [Element name short], [Element name long], [Desc], [Not in production], [Arable Adjacent], [Unit ID], [Conversion], [Weighting]) VALUES (12, 'Example buffer strip', 'Example buffer strip element', 'An illustrative strip element measured by length.', 'Y', 'N', 2, 6.0, 1.5);
INSERT INTO [Elements] ([Element ID], [Element name short], [Element name long], [Desc], [Not in production], [Arable Adjacent], [Unit ID], [Conversion], [Weighting]) VALUES (19, 'Example nitrogen-fixing crop', 'Example nitrogen-fixing crop element', 'An illustrative crop element measured by area.', 'N', 'N', 1, 1.0, 0.7);

CREATE TABLE [Element CW] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Activated] VARCHAR(1) COLLATE NOCASE,
  [Unit ID] INTEGER,
  [Conversion] DOUBLE,
  [Weighting] DOUBLE
);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (0, 12, 2015, 'Y', 2, 6.0, 1.5);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (0, 19, 2015, 'Y', 1, 1.0, 0.7);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (1, 12, 2015, 'Y', 2, 6.0, 1.5);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (1, 19, 2015, 'Y', 1, 1.0, 0.7);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (0, 12, 2014, 'Y', 2, 6.0, 1.5);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (0, 19, 2014, 'N', 1, 1.0, 0.7);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (1, 12, 2014, 'Y', 2, 6.0, 1.5);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (2, 19, 2015, 'N', 1, 1.0, 0.7);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (1, 19, 2014, 'N', 1, 1.0, 0.7);
INSERT INTO [Element CW] ([Member State ID], [Element ID], [SOLVAVO Year], [Activated], [Unit ID], [Conversion], [Weighting]) VALUES (2, 12, 2015, 'Y', 2, 6.0, 1.5);

CREATE TABLE [Features] (
  [Feature ID] INTEGER,
  [Feature name short] VARCHAR(100) COLLATE NOCASE,
  [Not in production] VARCHAR(1) COLLATE NOCASE,
  [Can create new] VARCHAR(1) COLLATE NOCASE,
  [TeltaFen only] BOOLEAN,
  [Cropland] BOOLEAN
);
INSERT INTO [Features] ([Feature ID], [Feature name short], [Not in production], [Can create new], [TeltaFen only], [Cropland]) VALUES (1, 'Example buffer strip', 'Y', 'Y', 0, 0);
INSERT INTO [Features] ([Feature ID], [Feature name short], [Not in production], [Can create new], [TeltaFen only], [Cropland]) VALUES (2, 'Example nitrogen-fixing crop', 'N', 'Y', 0, 0);
INSERT INTO [Features] ([Feature ID], [Feature name short], [Not in production], [Can create new], [TeltaFen only], [Cropland]) VALUES (3, 'Example wildflower patch', 'Y', 'Y', -1, 0);

CREATE TABLE [Element-Features] (
  [MSID] INTEGER,
  [EID] INTEGER,
  [FID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Required] INTEGER
);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (0, 12, 1, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (0, 19, 2, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (1, 12, 1, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (1, 19, 2, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (1, 12, 2, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (1, 12, 1, 2014, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (2, 12, 1, 2015, 0);
INSERT INTO [Element-Features] ([MSID], [EID], [FID], [SOLVAVO Year], [Required]) VALUES (2, 19, 2, 2015, 0);

CREATE TABLE [Feature-Dimensions] (
  [MSID] INTEGER,
  [FID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Unit ID] INTEGER
);
INSERT INTO [Feature-Dimensions] ([MSID], [FID], [SOLVAVO Year], [Unit ID]) VALUES (0, 1, 2015, 2);
INSERT INTO [Feature-Dimensions] ([MSID], [FID], [SOLVAVO Year], [Unit ID]) VALUES (0, 2, 2015, 1);
INSERT INTO [Feature-Dimensions] ([MSID], [FID], [SOLVAVO Year], [Unit ID]) VALUES (0, 3, 2015, 1);

CREATE TABLE [Data Items] (
  [DID] INTEGER,
  [Data Item Name] VARCHAR(255) COLLATE NOCASE,
  [Data Handle] VARCHAR(50) COLLATE NOCASE,
  [Guidance] LONGTEXT COLLATE NOCASE,
  [Order] INTEGER,
  [TeltaFen only] BOOLEAN,
  [SOLVAVO only] BOOLEAN
);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-1, 'Name', NULL, NULL, 1, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-2, 'Existing or New', NULL, NULL, 2, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-3, 'Feature', NULL, NULL, 3, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-4, 'Area (m²)', 'FeatureArea', NULL, 4, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-5, 'Width (m)', NULL, NULL, 5, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-6, 'Length (m)', NULL, NULL, 6, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-7, 'Number of trees', NULL, NULL, 7, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-8, 'Height (m)', NULL, NULL, 8, 0, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-9, 'Distance to other SNH (m)', NULL, NULL, 9, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-10, 'Length of edge adjacent/parallel to arable land (no barriers) (m)', 'EdgeLengthNB', NULL, 10, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-11, 'Distance to arable land (no barriers) (m)', 'ArableDistanceNB', NULL, 11, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-12, 'Length of edge adjacent/parallel to arable land (with barriers) (m)', 'EdgeLengthWB', NULL, 12, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-13, 'Distance to arable land (with barriers) (m)', 'ArableDistanceWB', NULL, 13, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-14, 'Gradient', NULL, NULL, 14, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-15, 'Slope length', NULL, NULL, 15, -1, 0);
INSERT INTO [Data Items] ([DID], [Data Item Name], [Data Handle], [Guidance], [Order], [TeltaFen only], [SOLVAVO only]) VALUES (-16, 'Rainfall erosivity', 'RFactor', NULL, 16, -1, 0);

CREATE TABLE [Parameters] (
  [Parameter ID] INTEGER,
  [Parameter name] VARCHAR(255) COLLATE NOCASE,
  [Order] INTEGER,
  [Description] LONGTEXT COLLATE NOCASE,
  [URL] VARCHAR(255) COLLATE NOCASE,
  [Parameter SEI] INTEGER,
  [Parameter BA] INTEGER,
  [Parameter FV] INTEGER,
  [Clone] INTEGER,
  [Sorted] BOOLEAN,
  [Synch] INTEGER
);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (1, 'Soil texture', 1, 'Texture class of the soil under the feature.', NULL, 1, 1, 1, 0, 0, 0);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (5, 'Annual rainfall', 2, 'Mean annual rainfall at the feature.', NULL, 1, 1, 1, 0, 0, 0);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (58, 'Nitrogen-fixing species', 3, 'Species grown on a nitrogen-fixing crop element.', NULL, 1, 1, 1, 0, 0, 0);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (108, 'Buffer strip context', 4, 'What the buffer strip borders; selects the buffer dimension rule.', NULL, 1, 1, 1, 0, 0, 0);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (138, 'Land cover', 5, 'Land cover the feature lies in; every new land starts on arable land.', NULL, 1, 2, 1, 0, 0, 0);
INSERT INTO [Parameters] ([Parameter ID], [Parameter name], [Order], [Description], [URL], [Parameter SEI], [Parameter BA], [Parameter FV], [Clone], [Sorted], [Synch]) VALUES (34, 'Slope', 6, 'Slope of the land under the feature.', NULL, 1, 1, 1, 0, 0, 0);

CREATE TABLE [Parameter classes] (
  [Class ID] INTEGER,
  [Parameter ID] INTEGER,
  [Class name] VARCHAR(255) COLLATE NOCASE,
  [Extended data 1] VARCHAR(255) COLLATE NOCASE,
  [Extended data 2] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (1, 1, 'Coarse', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (2, 1, 'Medium', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (3, 1, 'Fine', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (4, 5, 'Up to 600 mm', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (5, 5, 'Over 600 mm', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (6, 58, 'Example clover', 'Trifolium exemplum', 'clover');
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (7, 58, 'Example vetch', 'Vicia exemplum', 'vetch');
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (8, 108, 'Example watercourse', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (9, 108, 'Example field edge', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (133, 34, 'Flat', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (134, 34, 'Sloping', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (590, 59, 'Example mustard', 'Sinapis exemplum', 'mustard');
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (591, 59, 'Example phacelia', 'Phacelia exemplum', 'phacelia');
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (700, 138, 'Arable land', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (1060, 106, 'Example brassicas', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (1061, 106, 'Example other species', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (1070, 107, 'Example brassicas', NULL, NULL);
INSERT INTO [Parameter classes] ([Class ID], [Parameter ID], [Class name], [Extended data 1], [Extended data 2]) VALUES (1071, 107, 'Example other species', NULL, NULL);

CREATE TABLE [Feature-Parameters] (
  [FID] INTEGER,
  [PID] INTEGER,
  [TeltaFen only] INTEGER,
  [SOLVAVO only] INTEGER
);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (1, 1, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (1, 5, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (1, 108, 0, 1);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (2, 1, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (2, 5, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (2, 58, 0, 1);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (2, 34, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (3, 1, 0, 0);
INSERT INTO [Feature-Parameters] ([FID], [PID], [TeltaFen only], [SOLVAVO only]) VALUES (3, 5, 0, 0);

CREATE TABLE [Feature-Parameters-SOLVAVOOnly] (
  [FID] INTEGER,
  [PID] INTEGER
);

CREATE TABLE [SNHs] (
  [SNHID] INTEGER PRIMARY KEY AUTOINCREMENT,
  [SNH Name] VARCHAR(100) COLLATE NOCASE
);
INSERT INTO [SNHs] ([SNHID], [SNH Name]) VALUES (1, 'Example hedgerow habitat');
INSERT INTO [SNHs] ([SNHID], [SNH Name]) VALUES (2, 'Example grassland habitat');
INSERT INTO [SNHs] ([SNHID], [SNH Name]) VALUES (3, 'Example cropland');

CREATE TABLE [Feature-SNH] (
  [FID] INTEGER,
  [SNHID] INTEGER
);
INSERT INTO [Feature-SNH] ([FID], [SNHID]) VALUES (1, 1);
INSERT INTO [Feature-SNH] ([FID], [SNHID]) VALUES (2, 2);
INSERT INTO [Feature-SNH] ([FID], [SNHID]) VALUES (3, 1);
INSERT INTO [Feature-SNH] ([FID], [SNHID]) VALUES (2, 3);

CREATE TABLE [Highest level] (
  [TID] INTEGER,
  [Level] INTEGER
);
INSERT INTO [Highest level] ([TID], [Level]) VALUES (1, 4);
INSERT INTO [Highest level] ([TID], [Level]) VALUES (2, 1);
INSERT INTO [Highest level] ([TID], [Level]) VALUES (3, 1);

CREATE TABLE [ES List] (
  [ES ID] INTEGER,
  [ES Level] INTEGER,
  [ES name] VARCHAR(255) COLLATE NOCASE,
  [ES full name] VARCHAR(255) COLLATE NOCASE,
  [ES plain english] VARCHAR(255) COLLATE NOCASE,
  [ES list name] VARCHAR(255) COLLATE NOCASE,
  [ES Default weight] DOUBLE,
  [ES Section ID] INTEGER,
  [ES Division ID] INTEGER,
  [ES Group ID] INTEGER,
  [ES Class ID] INTEGER,
  [ES Sub-Class ID] INTEGER,
  [Excel row] INTEGER
);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (1, 1, 'Example provisioning services', 'Example provisioning services', 'Example provisioning services (plain English)', 'Example provisioning services', 100.0, 1, NULL, NULL, NULL, NULL, 3);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (2, 2, 'Example food production', 'Example provisioning services > Example food production', 'Example food production (plain English)', 'Example food production', 100.0, 1, 2, NULL, NULL, NULL, 4);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (3, 3, 'Example crop production', 'Example provisioning services > Example food production > Example crop production', 'Example crop production (plain English)', 'Example crop production', 100.0, 1, 2, 3, NULL, NULL, 5);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (4, 4, 'Example crop pollination', 'Example provisioning services > Example food production > Example crop production > Example crop pollination', 'Example crop pollination (plain English)', 'Example crop pollination', 100.0, 1, 2, 3, 4, NULL, 6);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (5, 5, 'Example pollination by wild insects', 'Example provisioning services > Example food production > Example crop production > Example crop pollination > Example pollination by wild insects', 'Example pollination by wild insects (plain English)', 'Example pollination by wild insects', 100.0, 1, 2, 3, 4, 5, 7);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (29, 4, 'Example water provision', 'Example provisioning services > Example food production > Example crop production > Example water provision', 'Example water provision (plain English)', 'Example water provision', 100.0, 1, 2, 3, 29, NULL, 12);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (40, 4, 'Example dilution and filtration', 'Example provisioning services > Example food production > Example crop production > Example dilution and filtration', 'Example dilution and filtration (plain English)', 'Example dilution and filtration', 100.0, 1, 2, 3, 40, NULL, 8);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (52, 4, 'Example flood control', 'Example provisioning services > Example food production > Example crop production > Example flood control', 'Example flood control (plain English)', 'Example flood control', 100.0, 1, 2, 3, 52, NULL, 9);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (60, 4, 'Example soil erosion control', 'Example provisioning services > Example food production > Example crop production > Example soil erosion control', 'Example soil erosion control (plain English)', 'Example soil erosion control', 100.0, 1, 2, 3, 60, NULL, 11);
INSERT INTO [ES List] ([ES ID], [ES Level], [ES name], [ES full name], [ES plain english], [ES list name], [ES Default weight], [ES Section ID], [ES Division ID], [ES Group ID], [ES Class ID], [ES Sub-Class ID], [Excel row]) VALUES (68, 4, 'Example pollination', 'Example provisioning services > Example food production > Example crop production > Example pollination', 'Example pollination (plain English)', 'Example pollination', 100.0, 1, 2, 3, 68, NULL, 10);

CREATE TABLE [ES Section] (
  [ES Section ID] INTEGER,
  [ES Section name] VARCHAR(255) COLLATE NOCASE,
  [ES ID] INTEGER
);
INSERT INTO [ES Section] ([ES Section ID], [ES Section name], [ES ID]) VALUES (1, 'Example provisioning services', 1);

CREATE TABLE [ES Division] (
  [ES Division ID] INTEGER,
  [ES Division name] VARCHAR(255) COLLATE NOCASE,
  [ES Section ID] INTEGER,
  [ES ID] INTEGER
);
INSERT INTO [ES Division] ([ES Division ID], [ES Division name], [ES Section ID], [ES ID]) VALUES (2, 'Example food production', 1, 2);

CREATE TABLE [ES Group] (
  [ES Group ID] INTEGER,
  [ES Group name] VARCHAR(255) COLLATE NOCASE,
  [ES Division ID] INTEGER,
  [ES ID] INTEGER
);
INSERT INTO [ES Group] ([ES Group ID], [ES Group name], [ES Division ID], [ES ID]) VALUES (3, 'Example crop production', 2, 3);

CREATE TABLE [ES Class] (
  [ES Class ID] INTEGER,
  [ES Class name] VARCHAR(255) COLLATE NOCASE,
  [ES Group ID] INTEGER,
  [ES ID] INTEGER
);
INSERT INTO [ES Class] ([ES Class ID], [ES Class name], [ES Group ID], [ES ID]) VALUES (4, 'Example crop pollination', 3, 4);

CREATE TABLE [ES Sub-Class] (
  [ES Sub-Class ID] INTEGER,
  [ES Sub-Class name] VARCHAR(255) COLLATE NOCASE,
  [ES Class ID] INTEGER,
  [ES ID] INTEGER
);
INSERT INTO [ES Sub-Class] ([ES Sub-Class ID], [ES Sub-Class name], [ES Class ID], [ES ID]) VALUES (5, 'Example pollination by wild insects', 4, 5);

CREATE TABLE [BD List] (
  [BD ID] INTEGER,
  [BD Level] INTEGER,
  [BD name] VARCHAR(255) COLLATE NOCASE,
  [BD full name] VARCHAR(255) COLLATE NOCASE,
  [BD plain english] VARCHAR(255) COLLATE NOCASE,
  [BD list name] VARCHAR(255) COLLATE NOCASE,
  [BD Default weight] DOUBLE,
  [BD Section ID] INTEGER,
  [BD Division ID] INTEGER,
  [BD Group ID] INTEGER,
  [BD Class ID] INTEGER,
  [BD Sub-Class ID] INTEGER,
  [Excel row] INTEGER
);
INSERT INTO [BD List] ([BD ID], [BD Level], [BD name], [BD full name], [BD plain english], [BD list name], [BD Default weight], [BD Section ID], [BD Division ID], [BD Group ID], [BD Class ID], [BD Sub-Class ID], [Excel row]) VALUES (1, 1, 'Example species diversity', 'Example species diversity', 'Example species diversity (plain English)', 'Example species diversity', 100.0, 1, NULL, NULL, NULL, NULL, 14);
INSERT INTO [BD List] ([BD ID], [BD Level], [BD name], [BD full name], [BD plain english], [BD list name], [BD Default weight], [BD Section ID], [BD Division ID], [BD Group ID], [BD Class ID], [BD Sub-Class ID], [Excel row]) VALUES (2, 2, 'Example farmland birds', 'Example species diversity > Example farmland birds', 'Example farmland birds (plain English)', 'Example farmland birds', 100.0, 1, 2, NULL, NULL, NULL, 15);
INSERT INTO [BD List] ([BD ID], [BD Level], [BD name], [BD full name], [BD plain english], [BD list name], [BD Default weight], [BD Section ID], [BD Division ID], [BD Group ID], [BD Class ID], [BD Sub-Class ID], [Excel row]) VALUES (3, 3, 'Example seed-eating birds', 'Example species diversity > Example farmland birds > Example seed-eating birds', 'Example seed-eating birds (plain English)', 'Example seed-eating birds', 100.0, 1, 2, 3, NULL, NULL, 16);
INSERT INTO [BD List] ([BD ID], [BD Level], [BD name], [BD full name], [BD plain english], [BD list name], [BD Default weight], [BD Section ID], [BD Division ID], [BD Group ID], [BD Class ID], [BD Sub-Class ID], [Excel row]) VALUES (4, 4, 'Example ground-nesting birds', 'Example species diversity > Example farmland birds > Example seed-eating birds > Example ground-nesting birds', 'Example ground-nesting birds (plain English)', 'Example ground-nesting birds', 100.0, 1, 2, 3, 4, NULL, 17);
INSERT INTO [BD List] ([BD ID], [BD Level], [BD name], [BD full name], [BD plain english], [BD list name], [BD Default weight], [BD Section ID], [BD Division ID], [BD Group ID], [BD Class ID], [BD Sub-Class ID], [Excel row]) VALUES (5, 5, 'Example skylark', 'Example species diversity > Example farmland birds > Example seed-eating birds > Example ground-nesting birds > Example skylark', 'Example skylark (plain English)', 'Example skylark', 100.0, 1, 2, 3, 4, 5, 18);

CREATE TABLE [BD Section] (
  [BD Section ID] INTEGER,
  [BD Section name] VARCHAR(255) COLLATE NOCASE,
  [BD ID] INTEGER
);
INSERT INTO [BD Section] ([BD Section ID], [BD Section name], [BD ID]) VALUES (1, 'Example species diversity', 1);

CREATE TABLE [BD Division] (
  [BD Division ID] INTEGER,
  [BD Division name] VARCHAR(255) COLLATE NOCASE,
  [BD Section ID] INTEGER,
  [BD ID] INTEGER
);
INSERT INTO [BD Division] ([BD Division ID], [BD Division name], [BD Section ID], [BD ID]) VALUES (2, 'Example farmland birds', 1, 2);

CREATE TABLE [BD Group] (
  [BD Group ID] INTEGER,
  [BD Group name] VARCHAR(255) COLLATE NOCASE,
  [BD Division ID] INTEGER,
  [BD ID] INTEGER
);
INSERT INTO [BD Group] ([BD Group ID], [BD Group name], [BD Division ID], [BD ID]) VALUES (3, 'Example seed-eating birds', 2, 3);

CREATE TABLE [BD Class] (
  [BD Class ID] INTEGER,
  [BD Class name] VARCHAR(255) COLLATE NOCASE,
  [BD Group ID] INTEGER,
  [BD ID] INTEGER
);
INSERT INTO [BD Class] ([BD Class ID], [BD Class name], [BD Group ID], [BD ID]) VALUES (4, 'Example ground-nesting birds', 3, 4);

CREATE TABLE [BD Sub-Class] (
  [BD Sub-Class ID] INTEGER,
  [BD Sub-Class name] VARCHAR(255) COLLATE NOCASE,
  [BD Class ID] INTEGER,
  [BD ID] INTEGER
);
INSERT INTO [BD Sub-Class] ([BD Sub-Class ID], [BD Sub-Class name], [BD Class ID], [BD ID]) VALUES (5, 'Example skylark', 4, 5);

CREATE TABLE [MG List] (
  [MG ID] INTEGER,
  [MG Level] INTEGER,
  [MG name] VARCHAR(255) COLLATE NOCASE,
  [MG full name] VARCHAR(255) COLLATE NOCASE,
  [MG plain english] VARCHAR(255) COLLATE NOCASE,
  [MG list name] VARCHAR(255) COLLATE NOCASE,
  [MG Default weight] DOUBLE,
  [MG Section ID] INTEGER,
  [MG Division ID] INTEGER,
  [MG Group ID] INTEGER,
  [MG Class ID] INTEGER,
  [MG Sub-Class ID] INTEGER,
  [Excel row] INTEGER
);
INSERT INTO [MG List] ([MG ID], [MG Level], [MG name], [MG full name], [MG plain english], [MG list name], [MG Default weight], [MG Section ID], [MG Division ID], [MG Group ID], [MG Class ID], [MG Sub-Class ID], [Excel row]) VALUES (1, 1, 'Example farm management', 'Example farm management', 'Example farm management (plain English)', 'Example farm management', 100.0, 1, NULL, NULL, NULL, NULL, 20);
INSERT INTO [MG List] ([MG ID], [MG Level], [MG name], [MG full name], [MG plain english], [MG list name], [MG Default weight], [MG Section ID], [MG Division ID], [MG Group ID], [MG Class ID], [MG Sub-Class ID], [Excel row]) VALUES (2, 2, 'Example machinery use', 'Example farm management > Example machinery use', 'Example machinery use (plain English)', 'Example machinery use', 100.0, 1, 2, NULL, NULL, NULL, 21);
INSERT INTO [MG List] ([MG ID], [MG Level], [MG name], [MG full name], [MG plain english], [MG list name], [MG Default weight], [MG Section ID], [MG Division ID], [MG Group ID], [MG Class ID], [MG Sub-Class ID], [Excel row]) VALUES (3, 3, 'Example cutting', 'Example farm management > Example machinery use > Example cutting', 'Example cutting (plain English)', 'Example cutting', 100.0, 1, 2, 3, NULL, NULL, 22);
INSERT INTO [MG List] ([MG ID], [MG Level], [MG name], [MG full name], [MG plain english], [MG list name], [MG Default weight], [MG Section ID], [MG Division ID], [MG Group ID], [MG Class ID], [MG Sub-Class ID], [Excel row]) VALUES (4, 4, 'Example hedge cutting', 'Example farm management > Example machinery use > Example cutting > Example hedge cutting', 'Example hedge cutting (plain English)', 'Example hedge cutting', 100.0, 1, 2, 3, 4, NULL, 23);
INSERT INTO [MG List] ([MG ID], [MG Level], [MG name], [MG full name], [MG plain english], [MG list name], [MG Default weight], [MG Section ID], [MG Division ID], [MG Group ID], [MG Class ID], [MG Sub-Class ID], [Excel row]) VALUES (5, 5, 'Example winter hedge cutting', 'Example farm management > Example machinery use > Example cutting > Example hedge cutting > Example winter hedge cutting', 'Example winter hedge cutting (plain English)', 'Example winter hedge cutting', 100.0, 1, 2, 3, 4, 5, 24);

CREATE TABLE [MG Section] (
  [MG Section ID] INTEGER,
  [MG Section name] VARCHAR(255) COLLATE NOCASE,
  [MG ID] INTEGER
);
INSERT INTO [MG Section] ([MG Section ID], [MG Section name], [MG ID]) VALUES (1, 'Example farm management', 1);

CREATE TABLE [MG Division] (
  [MG Division ID] INTEGER,
  [MG Division name] VARCHAR(255) COLLATE NOCASE,
  [MG Section ID] INTEGER,
  [MG ID] INTEGER
);
INSERT INTO [MG Division] ([MG Division ID], [MG Division name], [MG Section ID], [MG ID]) VALUES (2, 'Example machinery use', 1, 2);

CREATE TABLE [MG Group] (
  [MG Group ID] INTEGER,
  [MG Group name] VARCHAR(255) COLLATE NOCASE,
  [MG Division ID] INTEGER,
  [MG ID] INTEGER
);
INSERT INTO [MG Group] ([MG Group ID], [MG Group name], [MG Division ID], [MG ID]) VALUES (3, 'Example cutting', 2, 3);

CREATE TABLE [MG Class] (
  [MG Class ID] INTEGER,
  [MG Class name] VARCHAR(255) COLLATE NOCASE,
  [MG Group ID] INTEGER,
  [MG ID] INTEGER
);
INSERT INTO [MG Class] ([MG Class ID], [MG Class name], [MG Group ID], [MG ID]) VALUES (4, 'Example hedge cutting', 3, 4);

CREATE TABLE [MG Sub-Class] (
  [MG Sub-Class ID] INTEGER,
  [MG Sub-Class name] VARCHAR(255) COLLATE NOCASE,
  [MG Class ID] INTEGER,
  [MG ID] INTEGER
);
INSERT INTO [MG Sub-Class] ([MG Sub-Class ID], [MG Sub-Class name], [MG Class ID], [MG ID]) VALUES (5, 'Example winter hedge cutting', 4, 5);

CREATE TABLE [Feature-Impact] (
  [Feature ID] INTEGER,
  [Top impact ID] INTEGER,
  [Impact ID] INTEGER,
  [Type] INTEGER,
  [CFC Weight] DOUBLE,
  [Min value] DOUBLE,
  [Max value] DOUBLE,
  [Notes] LONGTEXT COLLATE NOCASE
);
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (1, 1, 4, 2, 1.0, 1.0, 3.0, 'Example risk-factor impact scored from soil texture.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (1, 2, 3, 1, 1.0, 0.5, 2.0, 'Example meta-model impact looked up by soil texture and rainfall class.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 4, 2, 1.0, -3.0, -1.0, 'Example risk-factor impact scored from soil texture.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 2, 3, 1, 1.0, -2.0, -0.5, 'Example meta-model impact looked up by soil texture and rainfall class.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (1, 3, 1, 4, 1.0, 2.0, 2.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 3, 1, 4, 1.0, 1.0, 1.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (3, 3, 1, 4, 1.0, 1.5, 1.5, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 29, 4, 1.0, 1.0, 1.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 40, 4, 1.0, 2.0, 2.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 52, 4, 1.0, 3.0, 3.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 60, 4, 1.0, -1.0, -1.0, 'Example single-value impact.');
INSERT INTO [Feature-Impact] ([Feature ID], [Top impact ID], [Impact ID], [Type], [CFC Weight], [Min value], [Max value], [Notes]) VALUES (2, 1, 68, 4, 1.0, -2.0, -2.0, 'Example single-value impact.');

CREATE TABLE [Feature-Impact-All-Levels] (
  [FID] INTEGER,
  [TID] INTEGER,
  [IID] INTEGER
);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 1, 4);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 1, 3);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 1, 2);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 1, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 2, 3);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 2, 2);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 2, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (1, 3, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 1, 4);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 1, 3);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 1, 2);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 1, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 2, 3);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 2, 2);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 2, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (2, 3, 1);
INSERT INTO [Feature-Impact-All-Levels] ([FID], [TID], [IID]) VALUES (3, 3, 1);

CREATE TABLE [Feature-Impact-Parameters_1] (
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER
);
INSERT INTO [Feature-Impact-Parameters_1] ([FID], [IID], [PID]) VALUES (1, 4, 1);
INSERT INTO [Feature-Impact-Parameters_1] ([FID], [IID], [PID]) VALUES (2, 4, 1);

CREATE TABLE [Feature-Impact-Values_1] (
  [FID] INTEGER,
  [IID] INTEGER,
  [ClassCode] VARCHAR(255) COLLATE NOCASE,
  [Value] DOUBLE
);
INSERT INTO [Feature-Impact-Values_1] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 29, NULL, 1.0);
INSERT INTO [Feature-Impact-Values_1] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 40, NULL, 2.0);
INSERT INTO [Feature-Impact-Values_1] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 52, NULL, 3.0);
INSERT INTO [Feature-Impact-Values_1] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 60, NULL, -1.0);
INSERT INTO [Feature-Impact-Values_1] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 68, NULL, -2.0);

CREATE TABLE [Feature-Impact-Calibration_1] (
  [FID] INTEGER,
  [IID] INTEGER
);

CREATE TABLE [Feature-Impact-Parameters_2] (
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER
);
INSERT INTO [Feature-Impact-Parameters_2] ([FID], [IID], [PID]) VALUES (1, 3, 1);
INSERT INTO [Feature-Impact-Parameters_2] ([FID], [IID], [PID]) VALUES (1, 3, 5);
INSERT INTO [Feature-Impact-Parameters_2] ([FID], [IID], [PID]) VALUES (2, 3, 1);
INSERT INTO [Feature-Impact-Parameters_2] ([FID], [IID], [PID]) VALUES (2, 3, 5);

CREATE TABLE [Feature-Impact-Values_2] (
  [FID] INTEGER,
  [IID] INTEGER,
  [ClassCode] VARCHAR(255) COLLATE NOCASE,
  [Value] DOUBLE
);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '1-4', 0.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '1-5', 1.0);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '2-4', 1.0);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '2-5', 1.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '3-4', 1.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 3, '3-5', 2.0);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '1-4', -0.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '1-5', -1.0);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '2-4', -1.0);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '2-5', -1.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '3-4', -1.5);
INSERT INTO [Feature-Impact-Values_2] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 3, '3-5', -2.0);

CREATE TABLE [Feature-Impact-Calibration_2] (
  [FID] INTEGER,
  [IID] INTEGER
);

CREATE TABLE [Feature-Impact-Parameters_3] (
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER
);

CREATE TABLE [Feature-Impact-Values_3] (
  [FID] INTEGER,
  [IID] INTEGER,
  [ClassCode] VARCHAR(255) COLLATE NOCASE,
  [Value] DOUBLE
);
INSERT INTO [Feature-Impact-Values_3] ([FID], [IID], [ClassCode], [Value]) VALUES (1, 1, NULL, 2.0);
INSERT INTO [Feature-Impact-Values_3] ([FID], [IID], [ClassCode], [Value]) VALUES (2, 1, NULL, 1.0);
INSERT INTO [Feature-Impact-Values_3] ([FID], [IID], [ClassCode], [Value]) VALUES (3, 1, NULL, 1.5);

CREATE TABLE [Feature-Impact-Calibration_3] (
  [FID] INTEGER,
  [IID] INTEGER
);

CREATE TABLE [Feature-Impact-Parameter-Weights] (
  [TID] INTEGER,
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER,
  [Weight] DOUBLE
);
INSERT INTO [Feature-Impact-Parameter-Weights] ([TID], [FID], [IID], [PID], [Weight]) VALUES (1, 1, 4, 1, 1.0);
INSERT INTO [Feature-Impact-Parameter-Weights] ([TID], [FID], [IID], [PID], [Weight]) VALUES (1, 2, 4, 1, 1.0);

CREATE TABLE [Feature-Impact-Parameter-Class-Scores] (
  [TID] INTEGER,
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER,
  [CID] INTEGER,
  [Score] DOUBLE
);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 1, 4, 1, 1, 1.0);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 1, 4, 1, 2, 2.0);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 1, 4, 1, 3, 3.0);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 2, 4, 1, 1, -1.0);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 2, 4, 1, 2, -2.0);
INSERT INTO [Feature-Impact-Parameter-Class-Scores] ([TID], [FID], [IID], [PID], [CID], [Score]) VALUES (1, 2, 4, 1, 3, -3.0);

CREATE TABLE [Feature-Impact-Parameter-Guidance] (
  [TID] INTEGER,
  [FID] INTEGER,
  [IID] INTEGER,
  [PID] INTEGER,
  [Guidance] LONGTEXT COLLATE NOCASE
);
INSERT INTO [Feature-Impact-Parameter-Guidance] ([TID], [FID], [IID], [PID], [Guidance]) VALUES (1, 1, 4, 1, 'Example guidance: finer soils give a higher score for this impact.');

CREATE TABLE [Definitions] (
  [DID] INTEGER,
  [Term] VARCHAR(255) COLLATE NOCASE,
  [Definition] LONGTEXT COLLATE NOCASE,
  [Image] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Definitions] ([DID], [Term], [Definition], [Image]) VALUES (1, 'Arable area', 'The area of the farm under arable crops, in hectares.', NULL);
INSERT INTO [Definitions] ([DID], [Term], [Definition], [Image]) VALUES (2, 'Features', 'Land and landscape features recorded for the farm.', NULL);
INSERT INTO [Definitions] ([DID], [Term], [Definition], [Image]) VALUES (3, 'SOLVAVO Elements', 'Element types that can count towards the SOLVAVO target.', NULL);
INSERT INTO [Definitions] ([DID], [Term], [Definition], [Image]) VALUES (4, 'Impact icons', 'Each icon stands for one impact in the impact hierarchy.', NULL);
INSERT INTO [Definitions] ([DID], [Term], [Definition], [Image]) VALUES (5, 'TeltaFen', 'Calculations that estimate ecosystem service values from equations.', NULL);

CREATE TABLE [Biblio] (
  [RID] INTEGER,
  [Document type] VARCHAR(50) COLLATE NOCASE,
  [Main author] VARCHAR(255) COLLATE NOCASE,
  [Other authors] LONGTEXT COLLATE NOCASE,
  [Publication date] VARCHAR(50) COLLATE NOCASE,
  [Unique ID] VARCHAR(10) COLLATE NOCASE,
  [Title] VARCHAR(255) COLLATE NOCASE,
  [Journal] VARCHAR(255) COLLATE NOCASE,
  [Volume] VARCHAR(50) COLLATE NOCASE,
  [Issue] VARCHAR(50) COLLATE NOCASE,
  [Page start] VARCHAR(20) COLLATE NOCASE,
  [Page end] VARCHAR(20) COLLATE NOCASE,
  [Publisher] VARCHAR(255) COLLATE NOCASE,
  [Place published] VARCHAR(255) COLLATE NOCASE,
  [Other identifiers] VARCHAR(255) COLLATE NOCASE,
  [URL] VARCHAR(255) COLLATE NOCASE,
  [Date last accessed] DATETIME,
  [DOI] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Biblio] ([RID], [Document type], [Main author], [Other authors], [Publication date], [Unique ID], [Title], [Journal]) VALUES (1, 'Journal article', 'Example, A.', 'Sample, B., Other, C.', '2014', 'a', 'An example study of field margins', 'Example Journal');
INSERT INTO [Biblio] ([RID], [Document type], [Main author], [Other authors], [Publication date], [Unique ID], [Title], [Journal]) VALUES (2, 'Report', 'Writer, D.', NULL, '2012', '', 'An example report on farm habitats', NULL);

CREATE TABLE [Feature-Biblio] (
  [FID] INTEGER,
  [RID] INTEGER
);
INSERT INTO [Feature-Biblio] ([FID], [RID]) VALUES (1, 1);

CREATE TABLE [Maps] (
  [MapID] INTEGER,
  [Map name] VARCHAR(255) COLLATE NOCASE,
  [Data type] INTEGER,
  [Tolerance] INTEGER
);
INSERT INTO [Maps] ([MapID], [Map name], [Data type], [Tolerance]) VALUES (1, 'Example soil texture map', 2, 10);

CREATE TABLE [Map classes] (
  [MapID] INTEGER,
  [Rval] INTEGER,
  [Gval] INTEGER,
  [Bval] INTEGER,
  [Number value] DOUBLE,
  [Text value] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Map classes] ([MapID], [Rval], [Gval], [Bval], [Number value], [Text value]) VALUES (1, 255, 255, 255, NULL, 'Medium');

CREATE TABLE [Map-Refs] (
  [MapID] INTEGER,
  [RID] INTEGER
);

CREATE TABLE [Map-CID convert] (
  [PID] INTEGER,
  [Lower] DOUBLE,
  [Upper] DOUBLE,
  [CID] INTEGER
);

CREATE TABLE [Parameters-Maps] (
  [PID] INTEGER,
  [MapID] INTEGER,
  [Convert to class] BOOLEAN
);
INSERT INTO [Parameters-Maps] ([PID], [MapID], [Convert to class]) VALUES (1, 1, 0);

CREATE TABLE [Reports] (
  [RID] INTEGER,
  [Report name] VARCHAR(255) COLLATE NOCASE,
  [TeltaFen only] BOOLEAN,
  [SOLVAVO only] BOOLEAN
);
INSERT INTO [Reports] ([RID], [Report name], [TeltaFen only], [SOLVAVO only]) VALUES (1, 'Example whole farm report', 0, 0);
INSERT INTO [Reports] ([RID], [Report name], [TeltaFen only], [SOLVAVO only]) VALUES (2, 'Example group and feature report', 0, 0);

CREATE TABLE [Reports contents list] (
  [Content ID] INTEGER,
  [Content Desc] LONGTEXT COLLATE NOCASE,
  [SOLVAVO only] BOOLEAN,
  [TeltaFen only] BOOLEAN
);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (1, 'Land and features', 0, 0);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (2, 'Parameters', 0, 0);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (3, 'Impact hierarchy', 0, 0);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (4, 'Impact icons', 0, 0);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (5, 'Impact table', 0, 0);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (6, 'TeltaFen', 0, -1);
INSERT INTO [Reports contents list] ([Content ID], [Content Desc], [SOLVAVO only], [TeltaFen only]) VALUES (7, 'SOLVAVO assessments', -1, 0);

CREATE TABLE [Reports content] (
  [RID] INTEGER,
  [Content ID] INTEGER,
  [Order] INTEGER,
  [Selected] INTEGER,
  [Default Order] INTEGER,
  [Default Selected] INTEGER
);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 1, 1, 1, 1, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 2, 2, 1, 2, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 3, 3, 1, 3, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 4, 4, 1, 4, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 5, 5, 1, 5, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 6, 6, 0, 6, 0);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (1, 7, 7, 1, 7, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 1, 1, 1, 1, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 2, 2, 1, 2, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 3, 3, 1, 3, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 4, 4, 1, 4, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 5, 5, 1, 5, 1);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 6, 6, 0, 6, 0);
INSERT INTO [Reports content] ([RID], [Content ID], [Order], [Selected], [Default Order], [Default Selected]) VALUES (2, 7, 7, 1, 7, 1);

CREATE TABLE [Rules - Dimensions] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Min width] DOUBLE,
  [Max width] DOUBLE,
  [Min height] DOUBLE,
  [Max height] DOUBLE,
  [Min length] DOUBLE,
  [Max length] DOUBLE,
  [Min area] DOUBLE,
  [Max area] DOUBLE
);
INSERT INTO [Rules - Dimensions] ([Member State ID], [Element ID], [SOLVAVO Year], [Min area]) VALUES (1, 19, 2015, 100.0);

CREATE TABLE [Rules - Dimensions - Buffers] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [PID] INTEGER,
  [CID] INTEGER,
  [Feature ID] INTEGER,
  [Min width] DOUBLE,
  [Max width] DOUBLE,
  [Min height] DOUBLE,
  [Max height] DOUBLE,
  [Min length] DOUBLE,
  [Max length] DOUBLE,
  [Min area] DOUBLE,
  [Max area] DOUBLE
);
INSERT INTO [Rules - Dimensions - Buffers] ([Member State ID], [Element ID], [SOLVAVO Year], [PID], [CID], [Feature ID], [Min width], [Max width]) VALUES (1, 12, 2015, 108, 8, 1, 1.0, 20.0);

CREATE TABLE [Rules - Dimensions - Features] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [Feature ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Min width] DOUBLE,
  [Max width] DOUBLE,
  [Min height] DOUBLE,
  [Max height] DOUBLE,
  [Min area] DOUBLE,
  [Max area] DOUBLE
);
INSERT INTO [Rules - Dimensions - Features] ([Member State ID], [Element ID], [Feature ID], [SOLVAVO Year], [Min area]) VALUES (1, 19, 2, 2015, 50.0);

CREATE TABLE [Rules - Invalid Parameters] (
  [MSID] INTEGER,
  [EID] INTEGER,
  [FID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [PID] INTEGER,
  [CID] INTEGER,
  [Message] LONGTEXT COLLATE NOCASE
);
INSERT INTO [Rules - Invalid Parameters] ([MSID], [EID], [FID], [SOLVAVO Year], [PID], [CID], [Message]) VALUES (1, 19, 2, 2015, 1, 3, 'Example rule: a nitrogen-fixing crop on fine soil is not eligible.');

CREATE TABLE [Rules - Other] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Rule name] VARCHAR(255) COLLATE NOCASE,
  [Rule details] LONGTEXT COLLATE NOCASE
);
INSERT INTO [Rules - Other] ([Member State ID], [Element ID], [SOLVAVO Year], [Rule name], [Rule details]) VALUES (1, 19, 2015, 'Example sowing rule', 'Example rule: the crop must stay in the ground until harvest.');

CREATE TABLE [Rules - Species] (
  [Member State ID] INTEGER,
  [Element ID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Group ID] INTEGER,
  [Species ID] INTEGER
);
INSERT INTO [Rules - Species] ([Member State ID], [Element ID], [SOLVAVO Year], [Group ID], [Species ID]) VALUES (1, 19, 2015, 1, 6);

CREATE TABLE [Rules - Species numbers] (
  [MSID] INTEGER,
  [EID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Number] INTEGER
);
INSERT INTO [Rules - Species numbers] ([MSID], [EID], [SOLVAVO Year], [Number]) VALUES (1, 19, 2015, 1);

CREATE TABLE [Species Groups] (
  [MSID] INTEGER,
  [EID] INTEGER,
  [SOLVAVO Year] INTEGER,
  [Group ID] INTEGER,
  [Group Name] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Species Groups] ([MSID], [EID], [SOLVAVO Year], [Group ID], [Group Name]) VALUES (1, 19, 2015, 1, 'Example legumes');

CREATE TABLE [Species Groups CC] (
  [SID] INTEGER,
  [GCID1] INTEGER,
  [GCID2] INTEGER
);

CREATE TABLE [SNH-Impact] (
  [SNHID] INTEGER,
  [Impact ID] INTEGER,
  [Min value] DOUBLE,
  [Max value] DOUBLE
);

CREATE TABLE [SNH-Impact-Values] (
  [SNHID] INTEGER,
  [IID] INTEGER,
  [Value] DOUBLE
);

CREATE TABLE [SNH-Impact-Factor-Parameters] (
  [SNHID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [PID] INTEGER
);

CREATE TABLE [SNH-Impact-Factor-Values] (
  [SNHID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [ClassCode] VARCHAR(255) COLLATE NOCASE,
  [Value] DOUBLE
);

CREATE TABLE [Soil erosion baselines] (
  [SEB ID] INTEGER,
  [Baseline name] VARCHAR(255) COLLATE NOCASE,
  [Land cover factor] DOUBLE
);

CREATE TABLE [TeltaFen Impacts] (
  [IID] INTEGER,
  [Impact name] VARCHAR(255) COLLATE NOCASE,
  [ImpType] INTEGER,
  [Unit] VARCHAR(50) COLLATE NOCASE,
  [Order] INTEGER
);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (5, 'Example TeltaFen service', 1, 'score', 1);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (7, 'Habitat diversity', 2, 'Shannon index', 1);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (1, 'Example topsoil erosion', 1, 'kg', 8);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (9, 'Example TeltaFen service 2', 1, 'score', 2);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (6, 'Example TeltaFen service 3', 1, 'score', 3);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (3, 'Example TeltaFen service 4', 1, 'score', 4);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (4, 'Example TeltaFen service 5', 1, 'score', 5);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (8, 'Example TeltaFen service 6', 1, 'score', 6);
INSERT INTO [TeltaFen Impacts] ([IID], [Impact name], [ImpType], [Unit], [Order]) VALUES (2, 'Example TeltaFen service 7', 1, 'score', 7);

CREATE TABLE [TeltaFen Equations] (
  [IID] INTEGER,
  [Equation] LONGTEXT COLLATE NOCASE,
  [Notes] LONGTEXT COLLATE NOCASE
);
INSERT INTO [TeltaFen Equations] ([IID], [Equation], [Notes]) VALUES (5, 'F1 + F2', 'Example equation.');
INSERT INTO [TeltaFen Equations] ([IID], [Equation], [Notes]) VALUES (1, 'F2 - SEBase', 'Example equation: the score less the soil erosion baseline (0 for the actual value).');

CREATE TABLE [TeltaFen Equation Factors] (
  [FactorID] INTEGER PRIMARY KEY AUTOINCREMENT,
  [Factor name] VARCHAR(255) COLLATE NOCASE,
  [Best case direction] SMALLINT,
  [Best or worst only] SMALLINT
);
INSERT INTO [TeltaFen Equation Factors] ([FactorID], [Factor name], [Best case direction], [Best or worst only]) VALUES (1, 'Example lookup factor', 1, 0);
INSERT INTO [TeltaFen Equation Factors] ([FactorID], [Factor name], [Best case direction], [Best or worst only]) VALUES (2, 'Example score factor', 1, 0);
INSERT INTO [TeltaFen Equation Factors] ([FactorID], [Factor name], [Best case direction], [Best or worst only]) VALUES (4, 'Example topsoil erosion baseline', 1, 0);

CREATE TABLE [TeltaFen Calc Factors] (
  [IID] INTEGER,
  [Factor type] SMALLINT,
  [Factor name] VARCHAR(255) COLLATE NOCASE,
  [System ID] INTEGER,
  [Factor handle] VARCHAR(50) COLLATE NOCASE,
  [Source] SMALLINT
);
INSERT INTO [TeltaFen Calc Factors] ([IID], [Factor type], [Factor name], [System ID], [Factor handle], [Source]) VALUES (5, 1, 'Example lookup factor', 1, 'F1', 2);
INSERT INTO [TeltaFen Calc Factors] ([IID], [Factor type], [Factor name], [System ID], [Factor handle], [Source]) VALUES (5, 1, 'Example score factor', 2, 'F2', 1);
INSERT INTO [TeltaFen Calc Factors] ([IID], [Factor type], [Factor name], [System ID], [Factor handle], [Source]) VALUES (1, 1, 'Example score factor', 2, 'F2', 1);

CREATE TABLE [TeltaFen Feature-Impact] (
  [FID] INTEGER,
  [IID] INTEGER
);
INSERT INTO [TeltaFen Feature-Impact] ([FID], [IID]) VALUES (1, 5);
INSERT INTO [TeltaFen Feature-Impact] ([FID], [IID]) VALUES (3, 5);
INSERT INTO [TeltaFen Feature-Impact] ([FID], [IID]) VALUES (1, 1);

CREATE TABLE [TeltaFen Feature-Impact-Factor] (
  [FID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER
);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (1, 5, 1);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (1, 5, 2);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (3, 5, 1);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (3, 5, 2);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (1, 1, 2);
INSERT INTO [TeltaFen Feature-Impact-Factor] ([FID], [IID], [Factor ID]) VALUES (1, 1, 4);

CREATE TABLE [TeltaFen Feature-Impact-Factor-Parameter-Weights] (
  [FID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [PID] INTEGER,
  [Weight] DOUBLE
);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Weights] ([FID], [IID], [Factor ID], [PID], [Weight]) VALUES (1, 5, 2, 5, 1.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Weights] ([FID], [IID], [Factor ID], [PID], [Weight]) VALUES (3, 5, 2, 5, 1.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Weights] ([FID], [IID], [Factor ID], [PID], [Weight]) VALUES (1, 1, 2, 5, 1.0);

CREATE TABLE [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] (
  [FID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [PID] INTEGER,
  [CID] INTEGER,
  [Score] DOUBLE,
  [vPID] INTEGER,
  [vCID] INTEGER
);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (1, 5, 2, 5, 4, 1.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (1, 5, 2, 5, 5, 2.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (3, 5, 2, 5, 4, 1.5);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (3, 5, 2, 5, 5, 3.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (1, 1, 2, 5, 4, 1.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (1, 1, 2, 5, 5, 2.0);
INSERT INTO [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] ([FID], [IID], [Factor ID], [PID], [CID], [Score]) VALUES (1, 1, 4, 5, 5, 0.5);

CREATE TABLE [TeltaFen Feature-Lookup-Factor-Parameters] (
  [FID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [PID] INTEGER
);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Parameters] ([FID], [IID], [Factor ID], [PID]) VALUES (1, 5, 1, 1);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Parameters] ([FID], [IID], [Factor ID], [PID]) VALUES (3, 5, 1, 1);

CREATE TABLE [TeltaFen Feature-Lookup-Factor-Values] (
  [FID] INTEGER,
  [IID] INTEGER,
  [Factor ID] INTEGER,
  [RID] INTEGER,
  [ClassCode] VARCHAR(255) COLLATE NOCASE,
  [Value] DOUBLE
);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (1, 5, 1, 0, '1', 0.2);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (1, 5, 1, 1, '2', 0.5);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (1, 5, 1, 2, '3', 0.8);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (3, 5, 1, 0, '1', 0.4);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (3, 5, 1, 1, '2', 0.6);
INSERT INTO [TeltaFen Feature-Lookup-Factor-Values] ([FID], [IID], [Factor ID], [RID], [ClassCode], [Value]) VALUES (3, 5, 1, 2, '3', 0.9);

CREATE TABLE [TeltaFen Feature-Data Items] (
  [FID] INTEGER,
  [DID] INTEGER
);
INSERT INTO [TeltaFen Feature-Data Items] ([FID], [DID]) VALUES (1, -11);
INSERT INTO [TeltaFen Feature-Data Items] ([FID], [DID]) VALUES (3, -11);

CREATE TABLE [TeltaFen impact baselines] (
  [BID] INTEGER,
  [Baseline name] VARCHAR(255) COLLATE NOCASE,
  [Baseline CID] INTEGER,
  [FID] INTEGER,
  [PID] INTEGER,
  [CID] INTEGER
);

COMMIT;
