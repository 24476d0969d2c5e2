-- Sample practice-management data for the SQL Server stand-in. The practice-management program's
-- databases are a host's data, not the program's: this script makes a small stand-in for them, with
-- only the tables and columns the V6 code reads or writes, and a few rows of made-up sample data.
-- Batches are separated by GO lines.
-- Databases: PracticeList (the practice list "Practice List" and [Practice Lst Setting]) and two
-- practice databases, SampleClinic and SampleOrtho, named by the list's [Database Name] column.
-- Note: the code reads the practice list from gloPracticeListDBName & ".[dbo].[<gloPracticeListTableName>]",
-- and gloPracticeListDBName is the first database on the server that holds that table
-- (modMain.GetRegisteredNameAndVersion). "PracticeList" is this sample's name for it; the table name follows the
-- login string's 4th field, default "Practice List" (frmMain.vb:118-124).
-- [Practice Lst Setting] is left empty: it holds evaluation dates, and no trial is made here.
CREATE DATABASE [PracticeList]
GO
CREATE DATABASE [SampleClinic]
GO
CREATE DATABASE [SampleOrtho]
GO
USE [PracticeList]
GO
CREATE TABLE [dbo].[Practice List](
	[Unique ID] [int] NOT NULL,
	[Practice Name] [varchar](100) NULL,
	[Database Name] [varchar](250) NULL,
	[UDL] [varchar](500) NULL,
 CONSTRAINT [PK_Practice List] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Practice Lst Setting](
	[User Code] [varchar](10) NOT NULL,
	[Setting ID] [int] NOT NULL,
	[Context] [int] NOT NULL,
	[Sub Value] [int] NOT NULL,
	[Type] [int] NOT NULL,
	[Setting Value] [varchar](255) NULL
) ON [PRIMARY]
GO
INSERT INTO [dbo].[Practice List] ([Unique ID],[Practice Name],[Database Name],[UDL]) VALUES (1, 'Sample Clinic', 'SampleClinic', 'Provider=SQLOLEDB.1;Persist Security Info=False;Initial Catalog=SampleClinic;Data Source=127.0.0.1');
INSERT INTO [dbo].[Practice List] ([Unique ID],[Practice Name],[Database Name],[UDL]) VALUES (2, 'Sample Orthopedics', 'SampleOrtho', 'Provider=SQLOLEDB.1;Persist Security Info=False;Initial Catalog=SampleOrtho;Data Source=127.0.0.1');
INSERT INTO [dbo].[Practice List] ([Unique ID],[Practice Name],[Database Name],[UDL]) VALUES (3, '<New Practice>', '', '')
GO
USE [SampleClinic]
GO
CREATE TABLE [dbo].[PRACTICE](
	[Name] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[NDCLytec User](
	[Code] [varchar](10) NOT NULL,
	[Name] [varchar](60) NULL,
	[Default Entry Date] [numeric](1, 0) NULL,
	[Entry Date] [datetime] NULL,
 CONSTRAINT [PK_NDCLytec User] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Status Code](
	[Code] [varchar](10) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Provider](
	[Code] [varchar](5) NOT NULL,
	[Name] [varchar](60) NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Zip Plus 4] [varchar](4) NULL,
	[Phone] [varchar](20) NULL,
 CONSTRAINT [PK_Provider] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Insurance](
	[Code] [varchar](5) NOT NULL,
	[ID] [varchar](20) NULL,
	[Name] [varchar](60) NULL,
	[Primary Eli PayerID] [varchar](20) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Phone] [varchar](20) NULL,
	[Pri Ins Category] [varchar](5) NULL,
	[Sec Ins Category] [varchar](5) NULL,
	[Ter Ins Category] [varchar](5) NULL,
 CONSTRAINT [PK_Insurance] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Insurance Category](
	[Code] [varchar](5) NOT NULL,
	[Type] [tinyint] NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient Code](
	[Code] [varchar](5) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient Type](
	[Code] [varchar](5) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Guarantor](
	[Code] [varchar](8) NOT NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Birth Date] [datetime] NULL,
	[Sex] [tinyint] NULL,
 CONSTRAINT [PK_Guarantor] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient](
	[Chart Number] [varchar](8) NOT NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Birth Date] [datetime] NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Zip Plus 4] [varchar](4) NULL,
	[Sex] [tinyint] NULL,
	[Provider Code] [varchar](5) NULL,
	[Primary Code] [varchar](5) NULL,
	[Primary ID] [varchar](30) NULL,
	[Primary Policy] [varchar](30) NULL,
	[Primary Ins Relation] [tinyint] NULL,
	[Primary Insurance - Effective Date From] [datetime] NULL,
	[Primary Insured - Guarantor] [varchar](8) NULL,
	[Primary Insured - Patient] [varchar](8) NULL,
	[Primary Insured Is] [tinyint] NULL,
	[Secondary Code] [varchar](5) NULL,
	[Last Visit] [datetime] NULL,
	[Charges] [money] NULL,
	[Payments] [money] NULL,
	[Balance] [money] NULL,
 CONSTRAINT [PK_Patient] PRIMARY KEY CLUSTERED ([Chart Number] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Resource](
	[Resource Key] [int] NOT NULL,
	[Name] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Appointment](
	[Unique ID] [int] NOT NULL,
	[Chart] [varchar](8) NULL,
	[Provider] [varchar](5) NULL,
	[Resource] [int] NULL,
	[Appt Date] [datetime] NULL,
	[Appt Time] [datetime] NULL,
	[Status] [int] NULL,
	[Eligibility Verification Status] [int] NULL,
	[ServiceTypeCode] [varchar](2) NULL,
 CONSTRAINT [PK_Appointment] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[EligibilityVerificationStatus14](
	[Appointment ID] [int] NOT NULL,
	[VerificationStatus] [int] NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[EDI IDS](
	[ID Type] [tinyint] NOT NULL,
	[Insurance Code] [varchar](5) NULL,
	[Code] [varchar](5) NULL,
	[Provider Code] [varchar](5) NULL,
	[NPI] [varchar](10) NULL,
	[SSN] [varchar](11) NULL,
	[Tax ID] [varchar](10) NULL,
	[Taxonomy Code] [varchar](10) NULL,
	[Provider Claim Type] [tinyint] NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Header](
	[Billing] [varchar](8) NOT NULL,
	[Chart] [varchar](8) NULL,
	[Created Date] [datetime] NULL,
	[Total] [money] NULL,
	[Charges] [money] NULL,
	[Payments] [money] NULL,
	[Original Ref No] [varchar](18) NULL,
	[Prim Ins Payment] [tinyint] NULL,
	[Sec Ins Payment] [tinyint] NULL,
	[Tert Ins Payment] [tinyint] NULL,
	[Partial Prim Payment] [tinyint] NULL,
	[Partial Sec Payment] [tinyint] NULL,
	[Partial Ter Payment] [tinyint] NULL,
	[Billing Status Code] [varchar](10) NULL,
	[Collection Status] [varchar](10) NULL,
	[Bill Secondary] [tinyint] NULL,
	[Insurance Flag] [tinyint] NULL,
 CONSTRAINT [PK_Billing Header] PRIMARY KEY CLUSTERED ([Billing] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Detail](
	[Unique ID] [int] NOT NULL,
	[Chart] [varchar](8) NULL,
	[Billing] [varchar](8) NULL,
	[Created Date] [datetime] NULL,
	[Service Date 1] [datetime] NULL,
	[Service Date 2] [datetime] NULL,
	[Provider Code] [varchar](5) NULL,
	[Transaction Code] [varchar](10) NULL,
	[Modifier 1] [varchar](2) NULL,
	[Charge] [money] NULL,
	[Units] [real] NULL,
	[Extended] [money] NULL,
	[Daysheet Flag] [tinyint] NULL,
	[Detail Note] [varchar](40) NULL,
	[Print Note Statement] [tinyint] NULL,
	[Item] [int] NULL,
	[Sub Item] [int] NULL,
	[Print Detail] [tinyint] NULL,
	[User Code] [varchar](10) NULL,
	[Entry Date] [datetime] NULL,
	[Entry Time] [datetime] NULL,
	[EFT] [tinyint] NULL,
 CONSTRAINT [PK_Billing Detail] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[History Header](
	[Unique ID] [int] NOT NULL,
	[Billing] [varchar](8) NULL,
	[Type] [tinyint] NULL,
	[Patient Code] [varchar](8) NULL,
	[Guarantor Code] [varchar](8) NULL,
	[Insurance Code] [varchar](5) NULL,
	[Responsible] [tinyint] NULL,
	[Date Printed] [datetime] NULL,
	[Method] [tinyint] NULL,
 CONSTRAINT [PK_History Header] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[History Detail](
	[Unique ID] [int] NOT NULL,
	[History Header ID] [int] NULL,
	[Detail ID] [int] NULL,
	[Billing] [varchar](8) NULL,
	[Item] [int] NULL,
	[Type] [tinyint] NULL,
	[Patient Code] [varchar](8) NULL,
	[Guarantor Code] [varchar](8) NULL,
	[Insurance Code] [varchar](5) NULL,
	[Responsible] [tinyint] NULL,
	[Date Printed] [datetime] NULL,
	[Method] [tinyint] NULL,
 CONSTRAINT [PK_History Detail] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
INSERT INTO [dbo].[PRACTICE] ([Name]) VALUES ('Sample Clinic');
INSERT INTO [dbo].[NDCLytec User] ([Code],[Name],[Default Entry Date],[Entry Date]) VALUES ('ADMIN','Administrator',0,NULL);
INSERT INTO [dbo].[Billing Status Code] ([Code],[Description]) VALUES ('PAID','Paid by insurance');
INSERT INTO [dbo].[Billing Status Code] ([Code],[Description]) VALUES ('SEC','Billed to secondary');
INSERT INTO [dbo].[Provider] ([Code],[Name],[Last Name],[First Name],[Middle Initial],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Phone]) VALUES ('CDR1','C Sample MD','SAMPLE','CALEX','Q','100 MAIN ST','','SPRINGFIELD','TX','75001','1234','555-0100');
INSERT INTO [dbo].[Insurance] ([Code],[ID],[Name],[Primary Eli PayerID],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[Pri Ins Category],[Sec Ins Category],[Ter Ins Category]) VALUES ('ACME','11111','ACME HEALTH PLAN','11111','PO BOX 1','','AUSTIN','TX','78701','555-0111','C','C','C');
INSERT INTO [dbo].[Insurance] ([Code],[ID],[Name],[Primary Eli PayerID],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[Pri Ins Category],[Sec Ins Category],[Ter Ins Category]) VALUES ('SMB','22222','SAMPLE MEDICAL BUREAU','22222','PO BOX 2','','DALLAS','TX','75201','555-0122','M','M','M');
INSERT INTO [dbo].[Insurance Category] ([Code],[Type],[Description]) VALUES ('C',1,'Commercial');
INSERT INTO [dbo].[Insurance Category] ([Code],[Type],[Description]) VALUES ('M',2,'Medicare');
INSERT INTO [dbo].[Patient Code] ([Code],[Description]) VALUES ('A','Active');
INSERT INTO [dbo].[Patient Type] ([Code],[Description]) VALUES ('R','Regular');
INSERT INTO [dbo].[Guarantor] ([Code],[Last Name],[First Name],[Middle Initial],[Address 1],[Address 2],[City],[State],[Zip Code],[Birth Date],[Sex]) VALUES ('CG0001','DOE','JOHN','A','12 ELM ST','','SPRINGFIELD','TX','75001','1970-03-15',0);
INSERT INTO [dbo].[Patient] ([Chart Number],[Last Name],[First Name],[Middle Initial],[Birth Date],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Sex],[Provider Code],[Primary Code],[Primary ID],[Primary Policy],[Primary Ins Relation],[Primary Insurance - Effective Date From],[Primary Insured - Guarantor],[Primary Insured - Patient],[Primary Insured Is],[Secondary Code],[Last Visit],[Charges],[Payments],[Balance]) VALUES ('C0001','DOE','JOHN','A','1970-03-15','12 ELM ST','','SPRINGFIELD','TX','75001','','0','CDR1','ACME','MEM1001','GRP1',1,'2026-01-01','CG0001','C0001',2,'SMB','2026-11-20',350.25,0,350.25);
INSERT INTO [dbo].[Patient] ([Chart Number],[Last Name],[First Name],[Middle Initial],[Birth Date],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Sex],[Provider Code],[Primary Code],[Primary ID],[Primary Policy],[Primary Ins Relation],[Primary Insurance - Effective Date From],[Primary Insured - Guarantor],[Primary Insured - Patient],[Primary Insured Is],[Secondary Code],[Last Visit],[Charges],[Payments],[Balance]) VALUES ('C0002','ROE','JANE','B','1985-07-04','34 OAK AVE','APT 2','SPRINGFIELD','TX','75002','','1','CDR1','SMB','MEM2002','',1,'2025-06-01','CG0001','C0002',2,'','2026-11-21',180,0,180);
INSERT INTO [dbo].[Resource] ([Resource Key],[Name]) VALUES (1,'Exam Room 1');
INSERT INTO [dbo].[Resource] ([Resource Key],[Name]) VALUES (2,'Exam Room 2');
INSERT INTO [dbo].[Appointment] ([Unique ID],[Chart],[Provider],[Resource],[Appt Date],[Appt Time],[Status],[Eligibility Verification Status],[ServiceTypeCode]) VALUES (1,'C0001','CDR1',1,'2026-12-16','1753-01-01 09:00:00',0,-1,'');
INSERT INTO [dbo].[Appointment] ([Unique ID],[Chart],[Provider],[Resource],[Appt Date],[Appt Time],[Status],[Eligibility Verification Status],[ServiceTypeCode]) VALUES (2,'C0002','CDR1',2,'2026-12-16','1753-01-01 10:30:00',0,-1,'RC');
INSERT INTO [dbo].[EligibilityVerificationStatus14] ([Appointment ID],[VerificationStatus]) VALUES (1,-1);
INSERT INTO [dbo].[EDI IDS] ([ID Type],[Insurance Code],[Code],[Provider Code],[NPI],[SSN],[Tax ID],[Taxonomy Code],[Provider Claim Type]) VALUES (1,'','','CDR1','1234567893','','741234567','207Q00000X',0);
INSERT INTO [dbo].[EDI IDS] ([ID Type],[Insurance Code],[Code],[Provider Code],[NPI],[SSN],[Tax ID],[Taxonomy Code],[Provider Claim Type]) VALUES (2,'ACME','P1001','CDR1','1234567893','','741234567','207Q00000X',0);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('1003','C0001','2026-11-20',150.25,150.25,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('1004','C0002','2026-11-21',80,80,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (1,'C0001','1003','2026-11-20','2026-11-20','2026-11-20','CDR1','99213','',150.25,1,150.25,0,'',0,1,0,1,'ADMIN','2026-11-20','1753-01-01 08:15:00',0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (2,'C0002','1004','2026-11-21','2026-11-21','2026-11-21','CDR1','99212','',80,1,80,0,'',0,1,0,1,'ADMIN','2026-11-21','1753-01-01 08:20:00',0);
INSERT INTO [dbo].[History Header] ([Unique ID],[Billing],[Type],[Patient Code],[Guarantor Code],[Insurance Code],[Responsible],[Date Printed],[Method]) VALUES (1,'1003',1,'C0001','CG0001','ACME',0,'2026-11-22',7);
INSERT INTO [dbo].[History Detail] ([Unique ID],[History Header ID],[Detail ID],[Billing],[Item],[Type],[Patient Code],[Guarantor Code],[Insurance Code],[Responsible],[Date Printed],[Method]) VALUES (1,1,1,'1003',1,1,'C0001','CG0001','ACME',0,'2026-11-22',7)
GO
CREATE TABLE [dbo].[Procedure Code](
	[Code] [varchar](10) NOT NULL,
	[Description] [varchar](60) NULL,
 CONSTRAINT [PK_Procedure Code] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
-- ERA autopost sample (tests/V6.Tests/Data/era_sample.835 pays billings 1001 and 1002; the patients' totals above include them): [Procedure Code] lists the practice's codes for the wizard's default-code lists.
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99212','Office visit, est. patient, level 2');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99213','Office visit, est. patient, level 3');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99214','Office visit, est. patient, level 4');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSPAY','Insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSPART','Insurance partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('SECPAY','Secondary insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('SECPART','Secondary partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('TERPAY','Tertiary insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('TERPART','Tertiary partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('WOCONT','Contractual write-off');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('WOOTHER','Other write-off');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('NOTE','Remittance note');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('NOTE2','Remittance note 2');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSCB','Insurance charge back');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('ADJCB','Adjustment charge back');
INSERT INTO [dbo].[NDCLytec User] ([Code],[Name],[Default Entry Date],[Entry Date]) VALUES ('POSTER','ERA Poster',0,NULL);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('1001','C0001','2026-11-10',200,200,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('1002','C0002','2026-11-12',100,100,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (3,'C0001','1001','2026-11-10','2026-11-10','2026-11-10','CDR1','99214','',200,1,200,0,'',0,1,0,1,'ADMIN','2026-11-10','1753-01-01 09:00:00',0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (4,'C0002','1002','2026-11-12','2026-11-12','2026-11-12','CDR1','99213','',100,1,100,0,'',0,1,0,1,'ADMIN','2026-11-12','1753-01-01 09:05:00',0)
GO
USE [SampleOrtho]
GO
CREATE TABLE [dbo].[PRACTICE](
	[Name] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[NDCLytec User](
	[Code] [varchar](10) NOT NULL,
	[Name] [varchar](60) NULL,
	[Default Entry Date] [numeric](1, 0) NULL,
	[Entry Date] [datetime] NULL,
 CONSTRAINT [PK_NDCLytec User] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Status Code](
	[Code] [varchar](10) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Provider](
	[Code] [varchar](5) NOT NULL,
	[Name] [varchar](60) NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Zip Plus 4] [varchar](4) NULL,
	[Phone] [varchar](20) NULL,
 CONSTRAINT [PK_Provider] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Insurance](
	[Code] [varchar](5) NOT NULL,
	[ID] [varchar](20) NULL,
	[Name] [varchar](60) NULL,
	[Primary Eli PayerID] [varchar](20) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Phone] [varchar](20) NULL,
	[Pri Ins Category] [varchar](5) NULL,
	[Sec Ins Category] [varchar](5) NULL,
	[Ter Ins Category] [varchar](5) NULL,
 CONSTRAINT [PK_Insurance] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Insurance Category](
	[Code] [varchar](5) NOT NULL,
	[Type] [tinyint] NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient Code](
	[Code] [varchar](5) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient Type](
	[Code] [varchar](5) NOT NULL,
	[Description] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Guarantor](
	[Code] [varchar](8) NOT NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Birth Date] [datetime] NULL,
	[Sex] [tinyint] NULL,
 CONSTRAINT [PK_Guarantor] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Patient](
	[Chart Number] [varchar](8) NOT NULL,
	[Last Name] [varchar](35) NULL,
	[First Name] [varchar](25) NULL,
	[Middle Initial] [varchar](1) NULL,
	[Birth Date] [datetime] NULL,
	[Address 1] [varchar](55) NULL,
	[Address 2] [varchar](55) NULL,
	[City] [varchar](30) NULL,
	[State] [varchar](2) NULL,
	[Zip Code] [varchar](5) NULL,
	[Zip Plus 4] [varchar](4) NULL,
	[Sex] [tinyint] NULL,
	[Provider Code] [varchar](5) NULL,
	[Primary Code] [varchar](5) NULL,
	[Primary ID] [varchar](30) NULL,
	[Primary Policy] [varchar](30) NULL,
	[Primary Ins Relation] [tinyint] NULL,
	[Primary Insurance - Effective Date From] [datetime] NULL,
	[Primary Insured - Guarantor] [varchar](8) NULL,
	[Primary Insured - Patient] [varchar](8) NULL,
	[Primary Insured Is] [tinyint] NULL,
	[Secondary Code] [varchar](5) NULL,
	[Last Visit] [datetime] NULL,
	[Charges] [money] NULL,
	[Payments] [money] NULL,
	[Balance] [money] NULL,
 CONSTRAINT [PK_Patient] PRIMARY KEY CLUSTERED ([Chart Number] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Resource](
	[Resource Key] [int] NOT NULL,
	[Name] [varchar](60) NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Appointment](
	[Unique ID] [int] NOT NULL,
	[Chart] [varchar](8) NULL,
	[Provider] [varchar](5) NULL,
	[Resource] [int] NULL,
	[Appt Date] [datetime] NULL,
	[Appt Time] [datetime] NULL,
	[Status] [int] NULL,
	[Eligibility Verification Status] [int] NULL,
	[ServiceTypeCode] [varchar](2) NULL,
 CONSTRAINT [PK_Appointment] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[EligibilityVerificationStatus14](
	[Appointment ID] [int] NOT NULL,
	[VerificationStatus] [int] NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[EDI IDS](
	[ID Type] [tinyint] NOT NULL,
	[Insurance Code] [varchar](5) NULL,
	[Code] [varchar](5) NULL,
	[Provider Code] [varchar](5) NULL,
	[NPI] [varchar](10) NULL,
	[SSN] [varchar](11) NULL,
	[Tax ID] [varchar](10) NULL,
	[Taxonomy Code] [varchar](10) NULL,
	[Provider Claim Type] [tinyint] NULL
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Header](
	[Billing] [varchar](8) NOT NULL,
	[Chart] [varchar](8) NULL,
	[Created Date] [datetime] NULL,
	[Total] [money] NULL,
	[Charges] [money] NULL,
	[Payments] [money] NULL,
	[Original Ref No] [varchar](18) NULL,
	[Prim Ins Payment] [tinyint] NULL,
	[Sec Ins Payment] [tinyint] NULL,
	[Tert Ins Payment] [tinyint] NULL,
	[Partial Prim Payment] [tinyint] NULL,
	[Partial Sec Payment] [tinyint] NULL,
	[Partial Ter Payment] [tinyint] NULL,
	[Billing Status Code] [varchar](10) NULL,
	[Collection Status] [varchar](10) NULL,
	[Bill Secondary] [tinyint] NULL,
	[Insurance Flag] [tinyint] NULL,
 CONSTRAINT [PK_Billing Header] PRIMARY KEY CLUSTERED ([Billing] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Billing Detail](
	[Unique ID] [int] NOT NULL,
	[Chart] [varchar](8) NULL,
	[Billing] [varchar](8) NULL,
	[Created Date] [datetime] NULL,
	[Service Date 1] [datetime] NULL,
	[Service Date 2] [datetime] NULL,
	[Provider Code] [varchar](5) NULL,
	[Transaction Code] [varchar](10) NULL,
	[Modifier 1] [varchar](2) NULL,
	[Charge] [money] NULL,
	[Units] [real] NULL,
	[Extended] [money] NULL,
	[Daysheet Flag] [tinyint] NULL,
	[Detail Note] [varchar](40) NULL,
	[Print Note Statement] [tinyint] NULL,
	[Item] [int] NULL,
	[Sub Item] [int] NULL,
	[Print Detail] [tinyint] NULL,
	[User Code] [varchar](10) NULL,
	[Entry Date] [datetime] NULL,
	[Entry Time] [datetime] NULL,
	[EFT] [tinyint] NULL,
 CONSTRAINT [PK_Billing Detail] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[History Header](
	[Unique ID] [int] NOT NULL,
	[Billing] [varchar](8) NULL,
	[Type] [tinyint] NULL,
	[Patient Code] [varchar](8) NULL,
	[Guarantor Code] [varchar](8) NULL,
	[Insurance Code] [varchar](5) NULL,
	[Responsible] [tinyint] NULL,
	[Date Printed] [datetime] NULL,
	[Method] [tinyint] NULL,
 CONSTRAINT [PK_History Header] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[History Detail](
	[Unique ID] [int] NOT NULL,
	[History Header ID] [int] NULL,
	[Detail ID] [int] NULL,
	[Billing] [varchar](8) NULL,
	[Item] [int] NULL,
	[Type] [tinyint] NULL,
	[Patient Code] [varchar](8) NULL,
	[Guarantor Code] [varchar](8) NULL,
	[Insurance Code] [varchar](5) NULL,
	[Responsible] [tinyint] NULL,
	[Date Printed] [datetime] NULL,
	[Method] [tinyint] NULL,
 CONSTRAINT [PK_History Detail] PRIMARY KEY CLUSTERED ([Unique ID] ASC)
) ON [PRIMARY]
GO
INSERT INTO [dbo].[PRACTICE] ([Name]) VALUES ('Sample Orthopedics');
INSERT INTO [dbo].[NDCLytec User] ([Code],[Name],[Default Entry Date],[Entry Date]) VALUES ('ADMIN','Administrator',0,NULL);
INSERT INTO [dbo].[Billing Status Code] ([Code],[Description]) VALUES ('PAID','Paid by insurance');
INSERT INTO [dbo].[Billing Status Code] ([Code],[Description]) VALUES ('SEC','Billed to secondary');
INSERT INTO [dbo].[Provider] ([Code],[Name],[Last Name],[First Name],[Middle Initial],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Phone]) VALUES ('ODR1','O Sample MD','SAMPLE','OALEX','Q','100 MAIN ST','','SPRINGFIELD','TX','75001','1234','555-0100');
INSERT INTO [dbo].[Insurance] ([Code],[ID],[Name],[Primary Eli PayerID],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[Pri Ins Category],[Sec Ins Category],[Ter Ins Category]) VALUES ('ACME','11111','ACME HEALTH PLAN','11111','PO BOX 1','','AUSTIN','TX','78701','555-0111','C','C','C');
INSERT INTO [dbo].[Insurance] ([Code],[ID],[Name],[Primary Eli PayerID],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[Pri Ins Category],[Sec Ins Category],[Ter Ins Category]) VALUES ('SMB','22222','SAMPLE MEDICAL BUREAU','22222','PO BOX 2','','DALLAS','TX','75201','555-0122','M','M','M');
INSERT INTO [dbo].[Insurance Category] ([Code],[Type],[Description]) VALUES ('C',1,'Commercial');
INSERT INTO [dbo].[Insurance Category] ([Code],[Type],[Description]) VALUES ('M',2,'Medicare');
INSERT INTO [dbo].[Patient Code] ([Code],[Description]) VALUES ('A','Active');
INSERT INTO [dbo].[Patient Type] ([Code],[Description]) VALUES ('R','Regular');
INSERT INTO [dbo].[Guarantor] ([Code],[Last Name],[First Name],[Middle Initial],[Address 1],[Address 2],[City],[State],[Zip Code],[Birth Date],[Sex]) VALUES ('OG0001','DOE','JOHN','A','12 ELM ST','','SPRINGFIELD','TX','75001','1970-03-15',0);
INSERT INTO [dbo].[Patient] ([Chart Number],[Last Name],[First Name],[Middle Initial],[Birth Date],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Sex],[Provider Code],[Primary Code],[Primary ID],[Primary Policy],[Primary Ins Relation],[Primary Insurance - Effective Date From],[Primary Insured - Guarantor],[Primary Insured - Patient],[Primary Insured Is],[Secondary Code],[Last Visit],[Charges],[Payments],[Balance]) VALUES ('O0001','DOE','JOHN','A','1970-03-15','12 ELM ST','','SPRINGFIELD','TX','75001','','0','ODR1','ACME','MEM1001','GRP1',1,'2026-01-01','OG0001','O0001',2,'SMB','2026-11-20',150.25,0,150.25);
INSERT INTO [dbo].[Patient] ([Chart Number],[Last Name],[First Name],[Middle Initial],[Birth Date],[Address 1],[Address 2],[City],[State],[Zip Code],[Zip Plus 4],[Sex],[Provider Code],[Primary Code],[Primary ID],[Primary Policy],[Primary Ins Relation],[Primary Insurance - Effective Date From],[Primary Insured - Guarantor],[Primary Insured - Patient],[Primary Insured Is],[Secondary Code],[Last Visit],[Charges],[Payments],[Balance]) VALUES ('O0002','ROE','JANE','B','1985-07-04','34 OAK AVE','APT 2','SPRINGFIELD','TX','75002','','1','ODR1','SMB','MEM2002','',1,'2025-06-01','OG0001','O0002',2,'','2026-11-21',80,0,80);
INSERT INTO [dbo].[Resource] ([Resource Key],[Name]) VALUES (1,'Exam Room 1');
INSERT INTO [dbo].[Resource] ([Resource Key],[Name]) VALUES (2,'Exam Room 2');
INSERT INTO [dbo].[Appointment] ([Unique ID],[Chart],[Provider],[Resource],[Appt Date],[Appt Time],[Status],[Eligibility Verification Status],[ServiceTypeCode]) VALUES (1,'O0001','ODR1',1,'2026-12-16','1753-01-01 09:00:00',0,-1,'');
INSERT INTO [dbo].[Appointment] ([Unique ID],[Chart],[Provider],[Resource],[Appt Date],[Appt Time],[Status],[Eligibility Verification Status],[ServiceTypeCode]) VALUES (2,'O0002','ODR1',2,'2026-12-16','1753-01-01 10:30:00',0,-1,'RC');
INSERT INTO [dbo].[EligibilityVerificationStatus14] ([Appointment ID],[VerificationStatus]) VALUES (1,-1);
INSERT INTO [dbo].[EDI IDS] ([ID Type],[Insurance Code],[Code],[Provider Code],[NPI],[SSN],[Tax ID],[Taxonomy Code],[Provider Claim Type]) VALUES (1,'','','ODR1','1245319599','','741234567','207Q00000X',0);
INSERT INTO [dbo].[EDI IDS] ([ID Type],[Insurance Code],[Code],[Provider Code],[NPI],[SSN],[Tax ID],[Taxonomy Code],[Provider Claim Type]) VALUES (2,'ACME','P1001','ODR1','1245319599','','741234567','207Q00000X',0);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('2001','O0001','2026-11-20',150.25,150.25,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Header] ([Billing],[Chart],[Created Date],[Total],[Charges],[Payments],[Original Ref No],[Prim Ins Payment],[Sec Ins Payment],[Tert Ins Payment],[Partial Prim Payment],[Partial Sec Payment],[Partial Ter Payment],[Billing Status Code],[Collection Status],[Bill Secondary],[Insurance Flag]) VALUES ('2002','O0002','2026-11-21',80,80,0,'',0,0,0,0,0,0,'','',0,0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (1,'O0001','2001','2026-11-20','2026-11-20','2026-11-20','ODR1','99213','',150.25,1,150.25,0,'',0,1,0,1,'ADMIN','2026-11-20','1753-01-01 08:15:00',0);
INSERT INTO [dbo].[Billing Detail] ([Unique ID],[Chart],[Billing],[Created Date],[Service Date 1],[Service Date 2],[Provider Code],[Transaction Code],[Modifier 1],[Charge],[Units],[Extended],[Daysheet Flag],[Detail Note],[Print Note Statement],[Item],[Sub Item],[Print Detail],[User Code],[Entry Date],[Entry Time],[EFT]) VALUES (2,'O0002','2002','2026-11-21','2026-11-21','2026-11-21','ODR1','99212','',80,1,80,0,'',0,1,0,1,'ADMIN','2026-11-21','1753-01-01 08:20:00',0);
INSERT INTO [dbo].[History Header] ([Unique ID],[Billing],[Type],[Patient Code],[Guarantor Code],[Insurance Code],[Responsible],[Date Printed],[Method]) VALUES (1,'2001',1,'O0001','OG0001','ACME',0,'2026-11-22',7);
INSERT INTO [dbo].[History Detail] ([Unique ID],[History Header ID],[Detail ID],[Billing],[Item],[Type],[Patient Code],[Guarantor Code],[Insurance Code],[Responsible],[Date Printed],[Method]) VALUES (1,1,1,'2001',1,1,'O0001','OG0001','ACME',0,'2026-11-22',7)
GO
CREATE TABLE [dbo].[Procedure Code](
	[Code] [varchar](10) NOT NULL,
	[Description] [varchar](60) NULL,
 CONSTRAINT [PK_Procedure Code] PRIMARY KEY CLUSTERED ([Code] ASC)
) ON [PRIMARY]
GO
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99212','Office visit, est. patient, level 2');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99213','Office visit, est. patient, level 3');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('99214','Office visit, est. patient, level 4');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSPAY','Insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSPART','Insurance partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('SECPAY','Secondary insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('SECPART','Secondary partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('TERPAY','Tertiary insurance payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('TERPART','Tertiary partial payment');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('WOCONT','Contractual write-off');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('WOOTHER','Other write-off');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('NOTE','Remittance note');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('NOTE2','Remittance note 2');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('INSCB','Insurance charge back');
INSERT INTO [dbo].[Procedure Code] ([Code],[Description]) VALUES ('ADJCB','Adjustment charge back')
GO
