-- Schema and sample rows of the thread-milling catalogue database.
-- Plain SQL for sqlite3: `sqlite3 site/DB/Talrodex.mdb < site/DB/Talrodex.sql` makes the SQLite
-- file that ConnectTODB opens (a stand-in for the Access file; it is not committed).
-- Types: real values DOUBLE, ids and counts INTEGER, text TEXT; yes/no is -1/0 as in Jet.
-- Lengths and diameters of mm rows are in mm, of inch rows in inch (MultiMasterShanks heads,
-- family 51, are always in mm). Pitch is in mm for profiles 1 ISO, 10 MJ, 13 TR, else in TPI.
-- The ordering codes and data are invented sample values.

BEGIN;

DROP TABLE IF EXISTS ThreadProfile;
DROP TABLE IF EXISTS ThreadDetails;
DROP TABLE IF EXISTS UN_SmallSize;
DROP TABLE IF EXISTS ToolsFamily;
DROP TABLE IF EXISTS Tools;
DROP TABLE IF EXISTS MultiMasterShanks;
DROP TABLE IF EXISTS MillToolsHolder;
DROP TABLE IF EXISTS MillToolsInserts;
DROP TABLE IF EXISTS MTHtoMTI;
DROP TABLE IF EXISTS MTHtoMTI_SCMT;
DROP TABLE IF EXISTS Materials;
DROP TABLE IF EXISTS CarbideGradesANDspeedSelection;
DROP TABLE IF EXISTS MachinabilityEx;
DROP TABLE IF EXISTS Controls;
DROP TABLE IF EXISTS FANUC;

-- Thread standards. The ids follow ToolRecommend.GetThreadId.
CREATE TABLE ThreadProfile (
  ThreadProfile_Id INTEGER PRIMARY KEY,
  ThreadProfile_Name TEXT NOT NULL
);
INSERT INTO ThreadProfile VALUES
(1,'ISO'),(2,'UN'),(3,'WHIT'),(4,'BSPT'),(5,'NPT'),(6,'NPTF'),(7,'BSP'),(8,'NPS'),(9,'NPSF'),
(10,'MJ'),(11,'UNJ'),(12,'PG'),(13,'TR'),(14,'ACME'),(15,'ABUT');

-- Pitch-based standards (ISO, UN, WHIT, ACME, ABUT) hold one row per pitch/TPI (the TPI list is
-- read without DISTINCT). Size-based standards (BSPT, NPT, NPTF, BSP, NPS, NPSF, PG) hold one row
-- per size: [Size] is the value of the size list, [Desc] its text, Diameter and Length in mm.
CREATE TABLE ThreadDetails (
  ThreadProfile_Id INTEGER NOT NULL,
  [Size] DOUBLE,
  [Desc] TEXT,
  TPI DOUBLE NOT NULL,
  Diameter DOUBLE,
  Length DOUBLE
);
INSERT INTO ThreadDetails (ThreadProfile_Id, TPI) VALUES
(1,0.5),(1,0.7),(1,0.75),(1,0.8),(1,1),(1,1.25),(1,1.5),(1,1.75),(1,2),(1,2.5),(1,3),(1,3.5),(1,4),(1,6),
(2,8),(2,11),(2,12),(2,13),(2,16),(2,18),(2,20),(2,24),(2,28),(2,32),(2,36),(2,40),(2,48),(2,56),(2,64),(2,80),
(3,8),(3,10),(3,11),(3,12),(3,14),(3,16),(3,19),(3,20),
(14,4),(14,5),(14,6),(14,8),(14,10),(14,12),(14,16),
(15,8),(15,10),(15,12),(15,16);
INSERT INTO ThreadDetails (ThreadProfile_Id, [Size], [Desc], TPI, Diameter, Length) VALUES
(4,0.125,'1/8',28,9.728,6.5),(4,0.25,'1/4',19,13.157,9.7),(4,0.5,'1/2',14,20.955,13.2),(4,1,'1',11,33.249,16.8),
(5,0.125,'1/8',27,10.287,6.703),(5,0.25,'1/4',18,13.716,10.206),(5,0.5,'1/2',14,21.336,13.556),(5,1,'1',11.5,33.401,17.343),
(6,0.25,'1/4',18,13.716,10.206),(6,0.5,'1/2',14,21.336,13.556),
(7,0.125,'1/8',28,9.728,6.5),(7,0.25,'1/4',19,13.157,9.7),(7,0.375,'3/8',19,16.662,10.1),(7,0.5,'1/2',14,20.955,13.2),
(7,0.75,'3/4',14,26.441,14.5),(7,1,'1',11,33.249,16.8),
(8,0.25,'1/4',18,13.716,10.206),(8,0.5,'1/2',14,21.336,13.556),
(9,0.125,'1/8',27,10.287,6.703),
(12,7,'PG7',20,12.5,6),(12,9,'PG9',18,15.2,6),(12,11,'PG11',18,18.6,6.5);

-- Numbered UN sizes offered for internal UN threads of the chosen TPI.
CREATE TABLE UN_SmallSize (
  [Size] TEXT NOT NULL,
  TPI DOUBLE NOT NULL,
  Diameter_mm DOUBLE NOT NULL
);
INSERT INTO UN_SmallSize VALUES
('#0',80,1.524),('#1',64,1.854),('#2',56,2.184),('#3',48,2.515),('#4',40,2.845),('#4',48,2.845),
('#5',40,3.175),('#6',32,3.505),('#6',40,3.505),('#8',32,4.166),('#8',36,4.166),('#10',24,4.826),
('#10',32,4.826),('#12',24,5.486);

-- Tool families. ViewOrder gives the order of NewCatalog's position constants; the description
-- is the short name NewCatalog switches on.
CREATE TABLE ToolsFamily (
  ToolsFamily_Id INTEGER PRIMARY KEY,
  ToolsFamily_Name TEXT NOT NULL,
  ToolsFamily_Description TEXT NOT NULL,
  ViewOrder INTEGER NOT NULL
);
INSERT INTO ToolsFamily VALUES
(1,'Solid carbide thread mills 60° (MT)','MT',1),
(2,'Solid carbide thread mills 60° with coolant holes (MTB)','MTB',2),
(5,'Solid carbide thread mills 60°, helical flutes (MTZ)','MTZ',3),
(12,'Solid carbide thread mills 60°, long neck (MTQ)','MTQ',4),
(3,'Mini thread mills for small bores (MTS)','MTS',5),
(7,'Mini thread mills, short reach (MTSH)','MTSH',6),
(13,'Tool holders and inserts for deep threads (DTR)','DTR',7),
(6,'Thread mills with end-cutting teeth (EMT)','EMT',8),
(4,'Tool holders with thread-milling inserts (SR)','SR',9),
(9,'Heavy-duty tool holders with inserts (SRH)','SRH',10),
(8,'Multi-pitch thread mills (MTI)','MTI',11),
(10,'Ring holders for external threads (SLE)','SLE',12),
(11,'Shell holders with inserts (SRS)','SRS',13),
(17,'Multi-pitch thread mills, full profile (MTIF)','MTIF',14),
(14,'Thread mills with chamfering step (MTH)','MTH',15),
(16,'Drill thread mills (DMT)','DMT',16),
(51,'Exchangeable heads on master shanks (MMT)','MMT',17);

-- Solid tools. d shank, DD cutting diameter, l length of cut, l1 reach (MTQ), LL overall length,
-- dth smallest internal thread diameter the tool cuts. Fixed-pitch tools match Tools_Pitch;
-- multi-pitch tools (MTI, MTIF, ranged MMT) have pitch 0 and ranges: Int_*/Ex_* in mm for
-- profile 1, Tpi_* for TPI profiles. For MTH Int_Min/Int_Max are the chamfer diameter, for DMT
-- the chamfer width and diameter (NewCatalog.FillChamfer). Codes of MMT heads end in their shank
-- type. In_Ex is IN, EX or INEX.
CREATE TABLE Tools (
  Tools_id INTEGER PRIMARY KEY,
  Tools_OrderingCode TEXT NOT NULL UNIQUE,
  Tools_ToolsFamily_id INTEGER NOT NULL,
  Tools_ThreadProfile_Id INTEGER NOT NULL,
  profile TEXT NOT NULL,
  Tools_mmORinch TEXT NOT NULL,
  Tools_In_Ex TEXT NOT NULL,
  Tools_Pitch DOUBLE NOT NULL DEFAULT 0,
  Tools_Int_Min DOUBLE NOT NULL DEFAULT 0,
  Tools_Int_Max DOUBLE NOT NULL DEFAULT 0,
  Tools_Ex_Min DOUBLE NOT NULL DEFAULT 0,
  Tools_Ex_Max DOUBLE NOT NULL DEFAULT 0,
  Tools_Tpi_Min DOUBLE NOT NULL DEFAULT 0,
  Tools_Tpi_Max DOUBLE NOT NULL DEFAULT 0,
  Tools_d DOUBLE NOT NULL,
  Tools_DD DOUBLE NOT NULL,
  Tools_l DOUBLE NOT NULL,
  Tools_l1 DOUBLE NOT NULL DEFAULT 0,
  Tools_LL DOUBLE NOT NULL,
  Tools_dth DOUBLE NOT NULL,
  Tools_NoOfFlutes INTEGER NOT NULL,
  Tools_kd DOUBLE NOT NULL DEFAULT 1,
  Tools_Coolant INTEGER NOT NULL DEFAULT 0,
  Tools_picNo INTEGER NOT NULL,
  Tools_Remarks TEXT
);
INSERT INTO Tools (Tools_id, Tools_OrderingCode, Tools_ToolsFamily_id, Tools_ThreadProfile_Id, profile,
  Tools_mmORinch, Tools_In_Ex, Tools_Pitch, Tools_Int_Min, Tools_Int_Max, Tools_Ex_Min, Tools_Ex_Max,
  Tools_Tpi_Min, Tools_Tpi_Max, Tools_d, Tools_DD, Tools_l, Tools_l1, Tools_LL, Tools_dth,
  Tools_NoOfFlutes, Tools_kd, Tools_Coolant, Tools_picNo, Tools_Remarks) VALUES
(1,'MT 0760 C15 1.5 ISO',1,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.6,15,0,60,10, 3,1.0,0,101,NULL),
(2,'MT 0760 C22 1.5 ISO',1,1,'ISO','mm','INEX',1.5, 0,0,0,0,0,0, 8,7.6,22,0,64,10, 3,1.0,-1,101,NULL),
(3,'MT 0490 C25 16 UN',1,2,'UN','inch','IN',16, 0,0,0,0,0,0, 0.5,0.49,1.0,0,2.5,0.625, 3,1.0,0,102,NULL),
(4,'MT 0490 C38 16 UN',1,2,'UN','inch','INEX',16, 0,0,0,0,0,0, 0.5,0.49,1.5,0,3.0,0.625, 4,1.0,-1,102,NULL),
(5,'MTB 1200 C20 2.0 ISO',2,1,'ISO','mm','EX',2.0, 0,0,0,0,0,0, 12,12,20,0,75,14, 4,1.0,-1,201,NULL),
(6,'MTB 1150 C30 2.0 ISO',2,1,'ISO','mm','INEX',2.0, 0,0,0,0,0,0, 12,11.5,30,0,83,14, 4,1.0,-1,201,NULL),
(7,'MTS 0480 C12 1.0 ISO',3,1,'ISO','mm','IN',1.0, 0,0,0,0,0,0, 6,4.8,12,0,50,6, 3,0.8,0,301,NULL),
(8,'MTS 0480 C16 1.0 ISO',3,1,'ISO','mm','IN',1.0, 0,0,0,0,0,0, 6,4.8,16,0,57,6, 3,0.8,0,301,NULL),
(9,'MTS 0480 C12 1.0 MJ',3,10,'MJ','mm','IN',1.0, 0,0,0,0,0,0, 6,4.8,12,0,50,6, 3,0.8,0,302,NULL),
(10,'MTS 0480 C16 1.0 MJ',3,10,'MJ','mm','IN',1.0, 0,0,0,0,0,0, 6,4.8,16,0,57,6, 3,0.8,0,302,NULL),
(11,'MTZ 0780 C16 1.5 ISO',5,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.8,16,0,63,10, 4,1.0,-1,501,NULL),
(12,'MTZ 0780 C24 1.5 ISO',5,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.8,24,0,70,10, 4,1.0,-1,501,NULL),
(13,'EMT 0760 C15 1.5 ISO',6,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.6,15,0,60,10, 3,1.0,0,601,NULL),
(14,'EMT 0760 C20 1.5 ISO',6,1,'ISO','mm','INEX',1.5, 0,0,0,0,0,0, 8,7.6,20,0,65,10, 3,1.0,0,601,NULL),
(15,'MTSH 0700 C16 1.5 ISO',7,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.0,16,0,55,10, 3,0.9,0,701,NULL),
(16,'MTSH 0700 C20 1.5 ISO',7,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.0,20,0,60,10, 3,0.9,0,701,NULL),
(17,'MTI 0740 C16 A60',8,1,'ISO','mm','INEX',0, 1.5,2.0,1.5,2.5,0,0, 8,7.4,16,0,60,9, 3,1.0,-1,801,NULL),
(18,'MTI 0800 C20 A60',8,1,'ISO','mm','IN',0, 1.5,2.5,0,0,0,0, 8,8.0,20,0,64,10, 4,1.0,-1,801,'<MT11>'),
(19,'MTI 1200 C25 A60',8,1,'ISO','mm','INEX',0, 1.5,2.5,1.5,3.5,0,0, 12,12,25,0,80,16, 4,1.0,-1,802,NULL),
(20,'MTI 1400 C22 A60',8,2,'UN','mm','INEX',0, 0,0,0,0,12,20, 14,14,22,0,83,18, 4,1.0,-1,803,NULL),
(21,'MTI 1400 C22 A55',8,3,'WHIT','mm','INEX',0, 0,0,0,0,11,19, 14,14,22,0,83,18, 4,1.0,-1,804,NULL),
(22,'MTQ 1000 C24 2.0 ISO',12,1,'ISO','mm','INEX',2.0, 0,0,0,0,0,0, 10,10,24,40,90,13, 4,1.0,-1,1201,NULL),
(23,'MTQ 1200 C24 2.0 ISO',12,1,'ISO','mm','EX',2.0, 0,0,0,0,0,0, 12,12,24,50,100,14, 4,1.0,-1,1201,NULL),
(24,'MTH 0760 C15 1.5 ISO',14,1,'ISO','mm','IN',1.5, 11,11,0,0,0,0, 10,7.6,15,0,66,10, 3,1.0,0,1401,NULL),
(25,'MTH 0760 C20 1.5 ISO',14,1,'ISO','mm','IN',1.5, 12,12,0,0,0,0, 10,7.6,20,0,72,10, 3,1.0,0,1401,NULL),
(26,'DMT 0840 C15 1.5 ISO',16,1,'ISO','mm','IN',1.5, 0.8,11,0,0,0,0, 10,8.4,15,0,70,10, 3,0.8,-1,1601,NULL),
(27,'DMT 0840 C20 1.5 ISO',16,1,'ISO','mm','IN',1.5, 1.0,12,0,0,0,0, 10,8.4,20,0,75,10, 3,0.8,-1,1601,NULL),
(28,'MTIF 1000 C20 ISO',17,1,'ISO','mm','EX',0, 1.5,2.0,1.5,2.5,0,0, 10,10,20,0,70,14, 4,1.0,-1,1701,NULL),
(29,'MTIF 1200 C30 ISO',17,1,'ISO','mm','INEX',0, 1.5,2.5,1.5,2.5,0,0, 12,12,30,0,83,16, 5,1.0,-1,1701,NULL),
(30,'MMT 0780 1.5 ISO T08',51,1,'ISO','mm','IN',1.5, 0,0,0,0,0,0, 8,7.8,15,0,20,10, 3,1.0,-1,5101,NULL),
(31,'MMT 0780 ISO T08',51,1,'ISO','mm','INEX',0, 1.5,2.0,1.5,2.0,0,0, 8,7.8,15,0,20,10, 3,1.0,-1,5101,'1.5-2.0'),
(32,'MMT 1400 16 UN T12',51,2,'UN','mm','IN',16, 0,0,0,0,0,0, 12,14,18,0,24,17, 4,1.0,-1,5102,NULL),
(33,'MMT 1200 16 UN T12',51,2,'UN','mm','INEX',16, 0,0,0,0,0,0, 12,12,18,0,24,15, 4,1.0,-1,5102,'notForInchShanks'),
(34,'MTI 0380 C19 A60',8,2,'UN','inch','INEX',0, 0,0,0,0,18,28, 0.375,0.38,0.75,0,2.5,0.45, 3,1.0,-1,803,NULL);

-- Master shanks for the MMT heads, joined on MMTShank_Type = Right(Tools_OrderingCode,3).
-- Values in the shank's own unit (h1 in inch for inch shanks).
CREATE TABLE MultiMasterShanks (
  MMTShank_OrderingCode TEXT NOT NULL,
  MMTShank_Type TEXT NOT NULL,
  MMTShank_mmORinch TEXT NOT NULL,
  MMTShank_d DOUBLE NOT NULL,
  MMTShank_d1 DOUBLE NOT NULL,
  MMTShank_h1 DOUBLE NOT NULL,
  MMTShank_L DOUBLE NOT NULL
);
INSERT INTO MultiMasterShanks VALUES
('MMS T08 C10 080','T08','mm',10,7.5,30,80),
('MMS T08 C10 120','T08','mm',10,7.5,60,120),
('MMS T08 C375 3.50','T08','inch',0.375,0.295,1.2,3.5),
('MMS T12 C16 100','T12','mm',16,11.5,40,100),
('MMS T12 C625 4.00','T12','inch',0.625,0.45,1.5,4.0);

-- Tool holders. A insert size (for DTR the insert length, shown as L), D cutting diameter
-- (for SLE the ring's bore), D1 shank, D2 neck, L overall, L1 reach (0 = any depth), picNo 411
-- marks SRS shells (NULL: no picture). [Size], Insert_IC and Pitch (shown as Y) are read for DTR.
-- Family 15 has a holder for dtViewSpecial("15"/"19") and no ToolsFamily row (no page lists it).
CREATE TABLE MillToolsHolder (
  MillToolsHolder_Id INTEGER PRIMARY KEY,
  MillToolsHolder_OrderingCode TEXT NOT NULL UNIQUE,
  MillToolsHolder_ToolsFamily_Id INTEGER NOT NULL,
  MillToolsHolder_mmORinch TEXT NOT NULL,
  MillToolsHolder_A INTEGER NOT NULL,
  MillToolsHolder_D DOUBLE NOT NULL,
  MillToolsHolder_D1 DOUBLE NOT NULL,
  MillToolsHolder_D2 DOUBLE NOT NULL,
  MillToolsHolder_L DOUBLE NOT NULL,
  MillToolsHolder_L1 DOUBLE NOT NULL,
  MillToolsHolder_NoOfInserts INTEGER NOT NULL,
  MillToolsHolder_picNo INTEGER,
  [Size] INTEGER NOT NULL,
  Insert_IC DOUBLE NOT NULL DEFAULT 0,
  Pitch DOUBLE NOT NULL DEFAULT 0
);
INSERT INTO MillToolsHolder VALUES
(1,'SR 0016 C16 14 030',4,'mm',14,16,16,14.5,110,30,1,401,14,0,0),
(2,'SR 0018 C16 14 045',4,'mm',14,18,16,16,125,45,1,401,14,0,0),
(3,'SR 0025 C25 21 050',4,'mm',21,25,25,22,150,50,2,402,21,0,0),
(4,'SR 0500 C500 14 125',4,'inch',14,0.5,0.5,0.45,4.0,1.25,1,403,14,0,0),
(5,'SR 0560 C625 14 150',4,'inch',14,0.56,0.625,0.5,4.5,1.5,1,403,14,0,0),
(6,'SRH 0025 C25 30 040',9,'mm',30,25,25,23,160,40,2,901,30,0,0),
(7,'SRH 0028 C25 30 060',9,'mm',30,28,25,26,180,60,3,901,30,0,0),
(8,'SLE 0022 C20 14 025',10,'mm',14,22,20,40,90,25,3,1001,14,0,0),
(9,'SLE 0026 C25 14 035',10,'mm',14,26,25,46,100,35,4,1001,14,0,0),
(10,'SRS 0016 C16 14',11,'mm',14,16,16,16,40,0,2,411,14,0,0),
(11,'SRS 0019 C20 14 040',11,'mm',14,19,20,19,90,40,3,411,14,0,0),
(12,'DTR 0014 C16 11 040',13,'mm',11,14,16,13,120,40,1,413,11,6.35,1.2),
(13,'DTR 0016 C16 11 060',13,'mm',11,16,16,15,140,60,1,410,11,6.35,1.4),
(14,'CMT 0012 C12 16 030',15,'mm',16,12,12,11,80,30,1,415,16,0,0),
(15,'SR 0020 C16 14 040',4,'mm',14,20,16,18,120,40,1,NULL,14,0,0);

-- Inserts, joined to holders on A. Z is the number of teeth (pitches cut per pass).
CREATE TABLE MillToolsInserts (
  MillToolsInserts_Id INTEGER PRIMARY KEY,
  MillToolsInserts_OrderingCode TEXT NOT NULL UNIQUE,
  MillToolsInserts_ToolsFamily_id INTEGER NOT NULL,
  MillToolsInserts_ThreadProfile_Id INTEGER NOT NULL,
  MillToolsInserts_mmORinch TEXT NOT NULL,
  MillToolsInserts_In_Ex TEXT NOT NULL,
  MillToolsInserts_Pitch DOUBLE NOT NULL,
  MillToolsInserts_A INTEGER NOT NULL,
  MillToolsInserts_Z INTEGER NOT NULL,
  MillToolsInserts_H DOUBLE NOT NULL,
  MillToolsInserts_T DOUBLE NOT NULL,
  MillToolsInserts_IC_Inch DOUBLE NOT NULL,
  MillToolsInserts_NoOfTeeth INTEGER NOT NULL,
  MillToolsInserts_picNo INTEGER NOT NULL,
  MillToolsInserts_Remarks TEXT
);
INSERT INTO MillToolsInserts VALUES
(1,'SRI 14 I 1.5 ISO',4,1,'mm','IN',1.5,14,9,2.6,3.97,0.375,9,451,''),
(2,'SRI 14 E 2.0 ISO',4,1,'mm','EX',2.0,14,7,2.6,3.97,0.375,7,452,''),
(3,'SRI 14 I 2.0 ISO',4,1,'mm','IN',2.0,14,7,2.6,3.97,0.375,7,451,''),
(4,'SRI 14 - 14 NPT',4,5,'inch','INEX',14,14,7,2.6,3.97,0.375,7,453,''),
(5,'SRI 14 I 16 UN',4,2,'inch','IN',16,14,8,2.6,3.97,0.375,8,451,''),
(6,'SRI 21 I 2.0 ISO',4,1,'mm','IN',2.0,21,10,3.5,4.76,0.5,10,454,''),
(7,'SRI 21 - 11 BSPT',4,4,'inch','INEX',11,21,9,3.5,4.76,0.5,9,455,''),
(8,'SRI 30 I 3.0 ISO',9,1,'mm','IN',3.0,30,10,5.0,6.35,0.75,10,951,''),
(9,'SRI 30 E 3.0 ISO',9,1,'mm','EX',3.0,30,10,5.0,6.35,0.75,10,952,''),
(10,'SRI 14 - 14 NPS',4,8,'inch','INEX',14,14,7,2.6,3.97,0.375,7,456,''),
(11,'SRI 30 I 8 UN',9,2,'inch','IN',8,30,4,5.0,6.35,0.75,4,951,NULL);

-- Holder-to-insert links for DTR (family 13, 15) and, in the _SCMT table, family 19.
-- MTIOrderCode lists inserts separated by '=', each with seven ':' fields: name, IN/EX/INEX,
-- mm pitch or low-high range, TPI or high-low range, (blank = 1), profile ids, diameter.
-- MTIExcept lists name:diameter(mm) exceptions separated by '='.
CREATE TABLE MTHtoMTI (
  MTHOrderCode TEXT NOT NULL,
  MTIOrderCode TEXT NOT NULL,
  MTIExcept TEXT
);
INSERT INTO MTHtoMTI VALUES
('DTR 0014 C16 11 040','DTI 11 I 1.0-2.0 ISO:IN:1.0-2.0::1:1,10:0=DTI 11 E 1.0-2.0 ISO:EX:1.0-2.0::1:1,10:0=DTI 11 I 20-12 UN:IN::20-12:1:2,11:0',''),
('DTR 0016 C16 11 060','DTI 11 I 1.0-2.0 ISO:IN:1.0-2.0::1:1,10:0=DTI 11 E 1.0-2.0 ISO:EX:1.0-2.0::1:1,10:0=DTI 11 I 2.5 ISO:IN:2.5:::1:0',''),
('CMT 0012 C12 16 030','CMI 16 I 1.5 ISO:IN:1.5::1:1:12=CMI 16 I 1.0-2.0 ISO:IN:1.0-2.0::1:1:12','CMI 16 I 1.5 ISO:20');
CREATE TABLE MTHtoMTI_SCMT (
  MTHOrderCode TEXT NOT NULL,
  MTIOrderCode TEXT NOT NULL,
  MTIExcept TEXT
);
INSERT INTO MTHtoMTI_SCMT VALUES
('CMT 0012 C12 16 030','SCI 16 I 1.5 ISO:IN:1.5::1:1:12=SCI 16 E 1.5 ISO:EX:1.5::1:1:12','');

-- Work materials. P_* give the number of radial passes (1-3) by pitch band: below 1.75 mm,
-- 1.75 to 2.5 mm, 2.5 mm and above. Ids 10, 11 and 14 are the hard materials the pages warn of.
CREATE TABLE Materials (
  Material_Id INTEGER PRIMARY KEY,
  Material_Name TEXT NOT NULL UNIQUE,
  P_1_75 INTEGER NOT NULL,
  P_1_75_To_2_5 INTEGER NOT NULL,
  P_2_5 INTEGER NOT NULL
);
INSERT INTO Materials VALUES
(1,'Non-alloy steel, up to 0.55% C',1,2,2),
(2,'Low-alloy steel, annealed',1,2,2),
(3,'High-alloy and tool steel, annealed',1,2,3),
(4,'Stainless steel, ferritic and martensitic',1,2,3),
(5,'Stainless steel, austenitic',2,2,3),
(6,'Grey cast iron',1,1,2),
(7,'Nodular cast iron',1,2,2),
(8,'Aluminium alloys',1,1,1),
(9,'Copper and brass',1,1,2),
(10,'Hardened steel, 45-50 HRC',2,3,3),
(11,'Hardened steel, 50-55 HRC',2,3,3),
(12,'Heat-resistant alloys',2,3,3),
(13,'Titanium alloys',2,2,3),
(14,'Hardened steel, 55-62 HRC',3,3,3);

-- Cutting speed range (m/min) per material and family, and the largest feed per tooth (mm)
-- by cutting diameter: FzMaxN is for a tool of N mm (the floor of its diameter).
CREATE TABLE CarbideGradesANDspeedSelection (
  Materials_Id INTEGER NOT NULL,
  Family_Id INTEGER NOT NULL,
  Vc_Min DOUBLE NOT NULL,
  Vc_Max DOUBLE NOT NULL,
  FzMax1 DOUBLE, FzMax2 DOUBLE, FzMax3 DOUBLE, FzMax4 DOUBLE, FzMax5 DOUBLE, FzMax6 DOUBLE,
  FzMax7 DOUBLE, FzMax8 DOUBLE, FzMax9 DOUBLE, FzMax10 DOUBLE, FzMax11 DOUBLE, FzMax12 DOUBLE,
  FzMax13 DOUBLE, FzMax14 DOUBLE, FzMax15 DOUBLE, FzMax16 DOUBLE, FzMax17 DOUBLE, FzMax18 DOUBLE,
  FzMax19 DOUBLE, FzMax20 DOUBLE, FzMax21 DOUBLE, FzMax22 DOUBLE, FzMax23 DOUBLE, FzMax24 DOUBLE,
  FzMax25 DOUBLE, FzMax26 DOUBLE, FzMax27 DOUBLE, FzMax28 DOUBLE, FzMax29 DOUBLE, FzMax30 DOUBLE,
  FzMax31 DOUBLE, FzMax32 DOUBLE
);
-- Rows: materials 1, 5, 6, 8 for every family, and 10, 14 also for families 1, 8, 13.
-- Vc = the material's range times the family factor vf; FzMaxN = k * min(0.012 + 0.0042 N, 0.12)
-- with the material's factor k, rounded to 3 places.
WITH mat(m, vmin, vmax, k) AS (VALUES
  (1,90,150,1.0),(5,60,100,0.7),(6,90,160,1.2),(8,200,400,1.4),(10,40,70,0.45),(14,25,45,0.3)),
fam(f, vf) AS (VALUES
  (1,1.0),(2,1.0),(3,0.8),(4,1.2),(5,1.0),(6,1.0),(7,0.8),(8,1.0),(9,1.2),(10,1.2),(11,1.2),
  (12,1.0),(13,1.2),(14,1.0),(16,0.9),(17,1.0),(51,1.0))
INSERT INTO CarbideGradesANDspeedSelection
SELECT m, f, round(vmin*vf), round(vmax*vf),
  round(k*0.0162,3), round(k*0.0204,3), round(k*0.0246,3), round(k*0.0288,3), round(k*0.033,3),
  round(k*0.0372,3), round(k*0.0414,3), round(k*0.0456,3), round(k*0.0498,3), round(k*0.054,3),
  round(k*0.0582,3), round(k*0.0624,3), round(k*0.0666,3), round(k*0.0708,3), round(k*0.075,3),
  round(k*0.0792,3), round(k*0.0834,3), round(k*0.0876,3), round(k*0.0918,3), round(k*0.096,3),
  round(k*0.1002,3), round(k*0.1044,3), round(k*0.1086,3), round(k*0.1128,3), round(k*0.117,3),
  round(k*0.12,3), round(k*0.12,3), round(k*0.12,3), round(k*0.12,3), round(k*0.12,3),
  round(k*0.12,3), round(k*0.12,3)
FROM mat, fam
WHERE m IN (1,5,6,8) OR f IN (1,8,13)
ORDER BY f, m;

-- Feed per tooth (mm) of holder families by machinability level 1-10: id 1 milling inserts,
-- id 2 the DTR inserts.
CREATE TABLE MachinabilityEx (
  id INTEGER PRIMARY KEY,
  Mach1 DOUBLE, Mach2 DOUBLE, Mach3 DOUBLE, Mach4 DOUBLE, Mach5 DOUBLE,
  Mach6 DOUBLE, Mach7 DOUBLE, Mach8 DOUBLE, Mach9 DOUBLE, Mach10 DOUBLE
);
INSERT INTO MachinabilityEx VALUES
(1,0.05,0.06,0.07,0.08,0.09,0.10,0.11,0.12,0.13,0.14),
(2,0.03,0.04,0.05,0.06,0.07,0.08,0.09,0.10,0.11,0.12);

-- CNC controls, ids 1..13 without gaps (SysRequirement turns items off by position up to 12).
CREATE TABLE Controls (
  ID INTEGER PRIMARY KEY,
  Control_Name TEXT NOT NULL,
  Control_Type TEXT NOT NULL
);
INSERT INTO Controls VALUES
(1,'Fanuc','FANUC'),(2,'Heidenhain','HEIDENHAIN'),(3,'Siemens','SIEMENS'),(4,'Mazak','Mazak-ISO'),
(5,'Haas','FANUC'),(6,'Selca','SELCA'),(7,'Okuma','OKUMA'),(8,'Fagor','FAGOR'),
(9,'Mitsubishi','FANUC'),(10,'Fidia','FIDIA'),(11,'Tiger','TIGER'),(12,'Num','NUM'),
(13,'Turning Milling Center','TMC');

-- Suggested CNC program numbers. ROTATION is the control id as text, THREAD is PAR (parallel)
-- or CON (conical: BSPT, NPT, NPTF). FamilyId 1 rows serve every family without rows of its own
-- (3, 7, 8, 10, 11, 17; DMT reads 7, DTR and external MTS read 8).
CREATE TABLE FANUC (
  PROGRAM_NAME TEXT NOT NULL,
  DIRECTION TEXT NOT NULL,
  METHOD TEXT NOT NULL,
  ROTATION TEXT NOT NULL,
  IN_EX TEXT NOT NULL,
  THREAD TEXT NOT NULL,
  FamilyId INTEGER NOT NULL
);
INSERT INTO FANUC VALUES
('O0101','RH','CLIMB','1','IN','PAR',1),
('O0102','RH','CLIMB','1','IN','CON',1),
('O0103','RH','CLIMB','1','EX','PAR',1),
('O0104','RH','CLIMB','1','EX','CON',1),
('O0105','RH','CONVENTIONAL','1','IN','PAR',1),
('O0106','RH','CONVENTIONAL','1','IN','CON',1),
('O0107','RH','CONVENTIONAL','1','EX','PAR',1),
('O0108','RH','CONVENTIONAL','1','EX','CON',1),
('O0109','LH','CLIMB','1','IN','PAR',1),
('O0110','LH','CLIMB','1','IN','CON',1),
('O0111','LH','CLIMB','1','EX','PAR',1),
('O0112','LH','CLIMB','1','EX','CON',1),
('O0113','LH','CONVENTIONAL','1','IN','PAR',1),
('O0114','LH','CONVENTIONAL','1','IN','CON',1),
('O0115','LH','CONVENTIONAL','1','EX','PAR',1),
('O0116','LH','CONVENTIONAL','1','EX','CON',1),
('O0117','RH','CLIMB','2','IN','PAR',1),
('O0118','RH','CLIMB','3','IN','PAR',1),
('O0119','RH','CLIMB','4','IN','PAR',1),
('O0120','RH','CLIMB','5','IN','PAR',1),
('O0121','RH','CLIMB','6','IN','PAR',1),
('O0122','RH','CLIMB','7','IN','PAR',1),
('O0123','RH','CLIMB','8','IN','PAR',1),
('O0124','RH','CLIMB','9','IN','PAR',1),
('O0125','RH','CLIMB','10','IN','PAR',1),
('O0126','RH','CLIMB','11','IN','PAR',1),
('O0127','RH','CLIMB','12','IN','PAR',1),
('O0128','RH','CLIMB','13','IN','PAR',1),
('O0301','RH','CONVENTIONAL','1','IN','PAR',3),
('O0302','LH','CLIMB','1','IN','PAR',3),
('O0701','RH','CLIMB','1','IN','PAR',7),
('O0702','LH','CONVENTIONAL','1','IN','PAR',7),
('O0703','RH','CLIMB','1','EX','PAR',7),
('O0801','RH','CONVENTIONAL','1','IN','PAR',8),
('O0802','LH','CLIMB','1','IN','PAR',8),
('O0803','RH','CLIMB','1','EX','PAR',8),
('O0804','LH','CONVENTIONAL','1','EX','PAR',8),
('O0805','RH','CONVENTIONAL','10','IN','PAR',8),
('O0806','RH','CLIMB','1','IN','PAR',8),
('O0807','LH','CONVENTIONAL','1','IN','PAR',8),
('O1001','RH','CLIMB','1','EX','PAR',10),
('O1002','LH','CONVENTIONAL','1','EX','PAR',10),
('O1101','RH','CONVENTIONAL','1','IN','PAR',11),
('O1102','RH','CLIMB','1','EX','PAR',11),
('O1701','RH','CLIMB','1','IN','PAR',17),
('O1702','RH','CLIMB','1','EX','PAR',17);

COMMIT;
