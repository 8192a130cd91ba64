-- nuts3db: reference database dbases/NUTS3_data.mdb, made by the build with sqlite3 when absent.
-- Every table and column the program names in this database; the rows are a small illustrative set
-- (one member state and year) with which start-up and each job can run. Types follow the DAO stand-in:
-- INTEGER=Long, SMALLINT=Integer, DOUBLE=Double, BOOLEAN=Yes/No (-1/0), DATETIME=Date, VARCHAR(n)=Text(n),
-- LONGTEXT=Memo, INTEGER PRIMARY KEY AUTOINCREMENT=AutoNumber.
BEGIN TRANSACTION;

CREATE TABLE [Version] (
  [Version type] VARCHAR(50) COLLATE NOCASE,
  [Version] DATETIME
);
INSERT INTO [Version] ([Version type], [Version]) VALUES ('NUTS3 data', '2015-06-01 00:00:00');

CREATE TABLE [01 NUTS3] (
  [NUTS3_ID] INTEGER,
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [NAME] VARCHAR(255) COLLATE NOCASE,
  [NUTS0] VARCHAR(10) COLLATE NOCASE,
  [EU-27] VARCHAR(1) COLLATE NOCASE
);
INSERT INTO [01 NUTS3] ([NUTS3_ID], [NUTS3_Code], [NAME], [NUTS0], [EU-27]) VALUES (1, 'EX001', 'Example North', 'EX', 'Y');
INSERT INTO [01 NUTS3] ([NUTS3_ID], [NUTS3_Code], [NAME], [NUTS0], [EU-27]) VALUES (2, 'EX002', 'Example South', 'EX', 'Y');

CREATE TABLE [02 GeoData list] (
  [GeoDataID] INTEGER,
  [GD name] VARCHAR(100) COLLATE NOCASE,
  [GD desc] LONGTEXT COLLATE NOCASE,
  [GD table] VARCHAR(100) COLLATE NOCASE,
  [GD field] VARCHAR(100) COLLATE NOCASE,
  [Ref ID] INTEGER,
  [MapID] INTEGER
);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (1, 'Ecological zone', 'Ecological zone per NUTS3 region (example values).', 'Ecological zone', 'Ecological zone', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (2, 'Mean annual rainfall', 'Mean annual rainfall per NUTS3 region (example values).', 'Mean annual rainfall', 'Mean annual rainfall', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (3, 'Mean annual temperature', 'Mean annual temperature per NUTS3 region (example values).', 'Mean annual temperature', 'Mean annual temp', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (4, 'Buffering capacity of soils & rocks', 'Buffering capacity of soils & rocks per NUTS3 region (example values).', 'Anion filtering', 'Anion_mean', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (5, 'Field size', 'Field size per NUTS3 region (example values).', 'Average field size', 'Average field size', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (6, 'Acid deposition', 'Acid deposition per NUTS3 region (example values).', 'Deposition', 'acid_mean', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (7, 'Nitrogen deposition', 'Nitrogen deposition per NUTS3 region (example values).', 'Deposition', 'nut_mean', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (8, 'Gradient', 'Gradient per NUTS3 region (example values).', 'Gradient', 'majority', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (9, 'Soil hydraulic conductivity', 'Soil hydraulic conductivity per NUTS3 region (example values).', 'Soil hydraulic conductivity', 'Soil hydraulic conductivity log value', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (10, 'Soil texture', 'Soil texture per NUTS3 region (example values).', 'Soil texture', 'Soil texture', NULL, 0);
INSERT INTO [02 GeoData list] ([GeoDataID], [GD name], [GD desc], [GD table], [GD field], [Ref ID], [MapID]) VALUES (11, 'Water stress', 'Water stress per NUTS3 region (example values).', 'Water stress', 'Water stress', NULL, 0);

CREATE TABLE [03 GeoData conversion] (
  [GeoDataID] INTEGER,
  [PID] INTEGER,
  [GeoData value] DOUBLE,
  [GeoData lower] DOUBLE,
  [GeoData upper] DOUBLE,
  [CID] INTEGER
);
INSERT INTO [03 GeoData conversion] ([GeoDataID], [PID], [GeoData value], [GeoData lower], [GeoData upper], [CID]) VALUES (10, 1, 1, NULL, NULL, 1);
INSERT INTO [03 GeoData conversion] ([GeoDataID], [PID], [GeoData value], [GeoData lower], [GeoData upper], [CID]) VALUES (10, 1, 2, NULL, NULL, 2);
INSERT INTO [03 GeoData conversion] ([GeoDataID], [PID], [GeoData value], [GeoData lower], [GeoData upper], [CID]) VALUES (10, 1, 3, NULL, NULL, 3);
INSERT INTO [03 GeoData conversion] ([GeoDataID], [PID], [GeoData value], [GeoData lower], [GeoData upper], [CID]) VALUES (2, 5, NULL, 0, 600, 4);
INSERT INTO [03 GeoData conversion] ([GeoDataID], [PID], [GeoData value], [GeoData lower], [GeoData upper], [CID]) VALUES (2, 5, NULL, 600, 5000, 5);

CREATE TABLE [Area data] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [NUTS3_AREA_ha] DOUBLE,
  [agri_AREA_ha] DOUBLE,
  [agri_AREA_ha_old] DOUBLE
);
INSERT INTO [Area data] ([NUTS3_Code], [NUTS3_AREA_ha], [agri_AREA_ha], [agri_AREA_ha_old]) VALUES ('EX001', 250000.0, 120000.0, 118000.0);
INSERT INTO [Area data] ([NUTS3_Code], [NUTS3_AREA_ha], [agri_AREA_ha], [agri_AREA_ha_old]) VALUES ('EX002', 180000.0, 90000.0, 91000.0);

CREATE TABLE [Ecological zone] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Ecological zone] INTEGER,
  [CID] INTEGER,
  [Class name] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Ecological zone] ([NUTS3_Code], [Ecological zone]) VALUES ('EX001', 12);
INSERT INTO [Ecological zone] ([NUTS3_Code], [Ecological zone]) VALUES ('EX002', 13);

CREATE TABLE [Mean annual rainfall] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Mean annual rainfall] DOUBLE
);
INSERT INTO [Mean annual rainfall] ([NUTS3_Code], [Mean annual rainfall]) VALUES ('EX001', 550);
INSERT INTO [Mean annual rainfall] ([NUTS3_Code], [Mean annual rainfall]) VALUES ('EX002', 800);

CREATE TABLE [Mean annual temperature] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Mean annual temp] DOUBLE
);
INSERT INTO [Mean annual temperature] ([NUTS3_Code], [Mean annual temp]) VALUES ('EX001', 9.5);
INSERT INTO [Mean annual temperature] ([NUTS3_Code], [Mean annual temp]) VALUES ('EX002', 11.2);

CREATE TABLE [Anion filtering] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Anion_mean] DOUBLE
);
INSERT INTO [Anion filtering] ([NUTS3_Code], [Anion_mean]) VALUES ('EX001', 0.4);
INSERT INTO [Anion filtering] ([NUTS3_Code], [Anion_mean]) VALUES ('EX002', 0.7);

CREATE TABLE [Average field size] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Average field size] DOUBLE
);
INSERT INTO [Average field size] ([NUTS3_Code], [Average field size]) VALUES ('EX001', 6.5);
INSERT INTO [Average field size] ([NUTS3_Code], [Average field size]) VALUES ('EX002', 12);

CREATE TABLE [Deposition] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [acid_mean] DOUBLE,
  [nut_mean] DOUBLE
);
INSERT INTO [Deposition] ([NUTS3_Code], [acid_mean], [nut_mean]) VALUES ('EX001', 450, 900);
INSERT INTO [Deposition] ([NUTS3_Code], [acid_mean], [nut_mean]) VALUES ('EX002', 600, 1100);

CREATE TABLE [Gradient] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [majority] INTEGER
);
INSERT INTO [Gradient] ([NUTS3_Code], [majority]) VALUES ('EX001', 1);
INSERT INTO [Gradient] ([NUTS3_Code], [majority]) VALUES ('EX002', 2);

CREATE TABLE [Soil hydraulic conductivity] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Soil hydraulic conductivity log value] DOUBLE
);
INSERT INTO [Soil hydraulic conductivity] ([NUTS3_Code], [Soil hydraulic conductivity log value]) VALUES ('EX001', 1.2);
INSERT INTO [Soil hydraulic conductivity] ([NUTS3_Code], [Soil hydraulic conductivity log value]) VALUES ('EX002', 0.8);

CREATE TABLE [Soil texture] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Soil texture] INTEGER,
  [CID] INTEGER,
  [Class name] VARCHAR(255) COLLATE NOCASE
);
INSERT INTO [Soil texture] ([NUTS3_Code], [Soil texture]) VALUES ('EX001', 1);
INSERT INTO [Soil texture] ([NUTS3_Code], [Soil texture]) VALUES ('EX002', 3);

CREATE TABLE [Water stress] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Water stress] DOUBLE
);
INSERT INTO [Water stress] ([NUTS3_Code], [Water stress]) VALUES ('EX001', 0.3);
INSERT INTO [Water stress] ([NUTS3_Code], [Water stress]) VALUES ('EX002', 0.6);

CREATE TABLE [Rainfall erosivity] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [mean] DOUBLE
);
INSERT INTO [Rainfall erosivity] ([NUTS3_Code], [mean]) VALUES ('EX001', 500);
INSERT INTO [Rainfall erosivity] ([NUTS3_Code], [mean]) VALUES ('EX002', 700);

CREATE TABLE [Adaptation RVC Dilution] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Dilution] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Dilution] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

CREATE TABLE [Adaptation RVC Filtration] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Filtration] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Filtration] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

CREATE TABLE [Adaptation RVC Flooding] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Flooding] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Flooding] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

CREATE TABLE [Adaptation RVC Pollination] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Pollination] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Pollination] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

CREATE TABLE [Adaptation RVC Soil Erosion] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Soil Erosion] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Soil Erosion] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

CREATE TABLE [Adaptation RVC Water provision] (
  [NUTS3_Code] VARCHAR(10) COLLATE NOCASE,
  [Class] INTEGER
);
INSERT INTO [Adaptation RVC Water provision] ([NUTS3_Code], [Class]) VALUES ('EX001', 1);
INSERT INTO [Adaptation RVC Water provision] ([NUTS3_Code], [Class]) VALUES ('EX002', 2);

COMMIT;
