-- Schema of accounts.brd, the list of accounts and the workstation settings (SQLite DDL), with its seed rows.

CREATE TABLE [AccountMaster] (
  [sourceseq] integer PRIMARY KEY AUTOINCREMENT,
  [DefaultAccount] bit NOT NULL DEFAULT 0,
  [Demo] bit NOT NULL DEFAULT 0,
  [FieldOrderBy] nvarchar(255) COLLATE NOCASE,
  [Location] nvarchar(255) COLLATE NOCASE,
  [Name] nvarchar(255) COLLATE NOCASE
);

CREATE TABLE [Email_Log_Workstation] (
  [sourceseq] integer PRIMARY KEY AUTOINCREMENT,
  [Account_Name] nvarchar(255) COLLATE NOCASE,
  [Emails_Sent] int DEFAULT 0,
  [End_DateTime] datetime,
  [Log] int DEFAULT 0,
  [Start_Date] datetime
);

CREATE TABLE [KeyNumbers] (
  [sourceseq] integer PRIMARY KEY AUTOINCREMENT,
  [SecurityLevel] int DEFAULT 0
);

CREATE TABLE [tblSystemPersistent] (
  [sourceseq] integer PRIMARY KEY AUTOINCREMENT,
  [Backup] nvarchar(255) COLLATE NOCASE,
  [fldbankcode] nvarchar(255) COLLATE NOCASE,
  [fldintdatabase] int DEFAULT 0,
  [fldServerEncryptedPassword] nvarchar(255) COLLATE NOCASE,
  [fldSQLServer_MSDE] bit NOT NULL DEFAULT 0,
  [fldSQLServerID] nvarchar(255) COLLATE NOCASE,
  [fldSQLServerName] nvarchar(255) COLLATE NOCASE,
  [fldSysPersBoolean01] bit NOT NULL DEFAULT 0,
  [fldSysPersBoolean04] bit NOT NULL DEFAULT 0,
  [fldSysPersLong01] int DEFAULT 0,
  [fldSysPersLong02] int DEFAULT 0,
  [fldSysPersLong03] int DEFAULT 0,
  [fldSysPersLong04] int DEFAULT 0,
  [fldsystembrbafsetting] int DEFAULT 0,
  [fldTransmittingwithACHorPosPay] bit NOT NULL DEFAULT 0,
  [Name] nvarchar(255) COLLATE NOCASE,
  [SystemCustomCode] int DEFAULT 0
);

-- Seed: SQL Server mode (fldintdatabase = 2) against the SQL Server stand-in on this machine; no licence is set.
INSERT INTO [tblSystemPersistent] ([fldintdatabase], [fldSQLServerName], [fldSQLServerID], [fldSQLServer_MSDE], [fldsystembrbafsetting], [fldTransmittingwithACHorPosPay], [fldSysPersBoolean04], [fldSysPersLong01], [fldSysPersLong02], [fldSysPersLong03], [fldSysPersLong04])
VALUES (2, '127.0.0.1,14330', 'sa', 0, 2, 1, 1, 1, 1, 1, 0);
INSERT INTO [AccountMaster] ([Name], [DefaultAccount], [Demo], [FieldOrderBy], [Location]) VALUES ('Sample', 1, 1, '1', 'Data\Sample.brd');
INSERT INTO [KeyNumbers] ([SecurityLevel]) VALUES (0);
