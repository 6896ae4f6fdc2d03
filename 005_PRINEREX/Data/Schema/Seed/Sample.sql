-- Seed rows of the Sample account (applied after Schema.sql to the catalog 'Sample' and to Data\Sample.brd):
-- the single settings rows, the current period, an administrator role and a few bank and GL transactions.
-- The transmission settings (as the host's file creation and transmit options leave them): the file's place and
-- method, its archived copy for email, the out-of-balance (manual rounding) limit, the email recipient and subject.
INSERT INTO [tblPersistent] ([Text1], [PosPayDefIssueFileName], [PosPayTransmitMethod], [emailAttachedFileName], [ManualRounding])
VALUES ('Sample', 'PosPay_Sample.txt', 'FTP', 'PosPay_Sample.txt', 1.00);
INSERT INTO [tblPersistent2] ([fldPers2Long1], [fldPers2Text41], [fldPers2Text42]) VALUES (0, 'bank@sample.example', 'Sample transmission file');
-- The QuickBooks Online settings: the company id, the access token and its secret (each encrypted with the
-- program's CryptKeeper), the bank account's name and id; the values are those the QuickBooks Online stand-in holds.
INSERT INTO [tblPersistent3] ([Name], [fldPers3Text42], [fldPers3Text44], [fldPers3Text45], [fldPers3Text46], [fldPers3Text47])
VALUES ('Sample', '123146096291789', 'XHzVKEIhcve9c1HG2nCN8Pxi+yIDpQSbTYry9J7z7uKc/LY+6KZ+pVtRAYZokfORc7XgFVzqQndJRVdzAPd+a+JF9XrYv+jUIQyf6BKgNNRimLFBkSqKTaNlLzEqjQVO',
        'VbgJaDdD7tYQ4W86olK/aVAPrROj1jiASVwa1HQR6YYAEp8J8lN0dqJSkaLcDz0qOHXKolOZ6qe5DMdT8QBgFQ4OX0rnelGOmwSyzvwsckspt5E4Ef2wV8HBLVO6+a2v', 'Checking', '35');
INSERT INTO [tblACH] ([fldCompanyName], [fldImmediateDestination], [fldDestination], [fldImmediateOriginName], [fldOriginatingDFI])
VALUES ('SAMPLE COMPANY', '091000019', 'SAMPLE BANK', 'SAMPLE COMPANY', '09100001');
INSERT INTO [tbllngperiod] ([fldlngperiod], [fldMonth]) VALUES (1, '2024-01-31 00:00:00');
-- A period for each month-end from January 2024 through December 2030: each new entry is filed under the period
-- that holds its date.
INSERT INTO [tblPeriods] ([Period], [Month], [Reconciled]) VALUES (1, '2024-01-31 00:00:00', 0), (2, '2024-02-29 00:00:00', 0), (3, '2024-03-31 00:00:00', 0), (4, '2024-04-30 00:00:00', 0),
       (5, '2024-05-31 00:00:00', 0), (6, '2024-06-30 00:00:00', 0), (7, '2024-07-31 00:00:00', 0), (8, '2024-08-31 00:00:00', 0),
       (9, '2024-09-30 00:00:00', 0), (10, '2024-10-31 00:00:00', 0), (11, '2024-11-30 00:00:00', 0), (12, '2024-12-31 00:00:00', 0),
       (13, '2025-01-31 00:00:00', 0), (14, '2025-02-28 00:00:00', 0), (15, '2025-03-31 00:00:00', 0), (16, '2025-04-30 00:00:00', 0),
       (17, '2025-05-31 00:00:00', 0), (18, '2025-06-30 00:00:00', 0), (19, '2025-07-31 00:00:00', 0), (20, '2025-08-31 00:00:00', 0),
       (21, '2025-09-30 00:00:00', 0), (22, '2025-10-31 00:00:00', 0), (23, '2025-11-30 00:00:00', 0), (24, '2025-12-31 00:00:00', 0),
       (25, '2026-01-31 00:00:00', 0), (26, '2026-02-28 00:00:00', 0), (27, '2026-03-31 00:00:00', 0), (28, '2026-04-30 00:00:00', 0),
       (29, '2026-05-31 00:00:00', 0), (30, '2026-06-30 00:00:00', 0), (31, '2026-07-31 00:00:00', 0), (32, '2026-08-31 00:00:00', 0),
       (33, '2026-09-30 00:00:00', 0), (34, '2026-10-31 00:00:00', 0), (35, '2026-11-30 00:00:00', 0), (36, '2026-12-31 00:00:00', 0),
       (37, '2027-01-31 00:00:00', 0), (38, '2027-02-28 00:00:00', 0), (39, '2027-03-31 00:00:00', 0), (40, '2027-04-30 00:00:00', 0),
       (41, '2027-05-31 00:00:00', 0), (42, '2027-06-30 00:00:00', 0), (43, '2027-07-31 00:00:00', 0), (44, '2027-08-31 00:00:00', 0),
       (45, '2027-09-30 00:00:00', 0), (46, '2027-10-31 00:00:00', 0), (47, '2027-11-30 00:00:00', 0), (48, '2027-12-31 00:00:00', 0),
       (49, '2028-01-31 00:00:00', 0), (50, '2028-02-29 00:00:00', 0), (51, '2028-03-31 00:00:00', 0), (52, '2028-04-30 00:00:00', 0),
       (53, '2028-05-31 00:00:00', 0), (54, '2028-06-30 00:00:00', 0), (55, '2028-07-31 00:00:00', 0), (56, '2028-08-31 00:00:00', 0),
       (57, '2028-09-30 00:00:00', 0), (58, '2028-10-31 00:00:00', 0), (59, '2028-11-30 00:00:00', 0), (60, '2028-12-31 00:00:00', 0),
       (61, '2029-01-31 00:00:00', 0), (62, '2029-02-28 00:00:00', 0), (63, '2029-03-31 00:00:00', 0), (64, '2029-04-30 00:00:00', 0),
       (65, '2029-05-31 00:00:00', 0), (66, '2029-06-30 00:00:00', 0), (67, '2029-07-31 00:00:00', 0), (68, '2029-08-31 00:00:00', 0),
       (69, '2029-09-30 00:00:00', 0), (70, '2029-10-31 00:00:00', 0), (71, '2029-11-30 00:00:00', 0), (72, '2029-12-31 00:00:00', 0),
       (73, '2030-01-31 00:00:00', 0), (74, '2030-02-28 00:00:00', 0), (75, '2030-03-31 00:00:00', 0), (76, '2030-04-30 00:00:00', 0),
       (77, '2030-05-31 00:00:00', 0), (78, '2030-06-30 00:00:00', 0), (79, '2030-07-31 00:00:00', 0), (80, '2030-08-31 00:00:00', 0),
       (81, '2030-09-30 00:00:00', 0), (82, '2030-10-31 00:00:00', 0), (83, '2030-11-30 00:00:00', 0), (84, '2030-12-31 00:00:00', 0);
-- The next audit (match) number: 1 and 2 are used by the matched rows below.
INSERT INTO [tblAuditCounter] ([Audit]) VALUES (3);
INSERT INTO [tblDisableFeature] ([fldRole], [Description], [fldGroupName], [fldGroupNumber]) VALUES ('Administrator', 'All features', 'Admin', 1);
-- The default administrator of the Admin role (the security screen's own default user and password).
INSERT INTO [ztblPPSampleData] ([UserNumber], [fldUser], [fldPassword], [fldRole], [fldGroup], [fldAdministrator]) VALUES (1, 'Admin', 'password', 'Admin', 1, 'True');
INSERT INTO [tblDisableFeature] ([fldRole], [Description], [fldGroupName], [fldGroupNumber], [disablefeature3], [disablefeature5]) VALUES ('Clerk', 'No deletions or settings', 'Clerks', 2, 1, 1);
INSERT INTO [tblMasterBoth] ([BankorGL], [Date], [CheckNumber], [Amount], [Description], [RecordType], [Audit], [Period], [PeriodMatch], [fldStatus], [ImportNo], [Site], [SiteAN], [dtPeriod])
VALUES ('B', '2024-01-03 00:00:00', 1001, -250.00, 'Check 1001 Office Supply Co', 1, 1, 1, 1, 'Matched', 1, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('G', '2024-01-02 00:00:00', 1001, -250.00, 'Office Supply Co', 1, 1, 1, 1, 'Matched', 2, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('B', '2024-01-05 00:00:00', 0, 1200.00, 'Deposit', 2, 2, 1, 1, 'Matched', 1, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('G', '2024-01-05 00:00:00', 0, 1200.00, 'Customer deposit', 2, 2, 1, 1, 'Matched', 2, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('B', '2024-01-10 00:00:00', 1002, -75.50, 'Check 1002 City Utilities', 1, 0, 1, 0, 'Unmatched', 1, 2, 'WEST', '2024-01-31 00:00:00'),
       ('G', '2024-01-12 00:00:00', 1003, -410.00, 'Rent', 1, 0, 1, 0, 'Unmatched', 2, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('B', '2024-01-20 00:00:00', 0, -12.00, 'Service charge', 3, 0, 1, 0, 'Unmatched', 1, 1, 'MAIN', '2024-01-31 00:00:00'),
       ('G', '2024-01-09 00:00:00', 1002, -75.50, 'City Utilities', 1, 0, 1, 0, 'Unmatched', 2, 2, 'WEST', '2024-01-31 00:00:00'),
       -- Out of balance with the bank's service charge by 0.50 (within the manual rounding limit): a force match pair.
       ('G', '2024-01-20 00:00:00', 0, -11.50, 'Bank service charge', 3, 0, 1, 0, 'Unmatched', 2, 1, 'MAIN', '2024-01-31 00:00:00');
INSERT INTO [tblImportLogBank] ([importno], [Date], [FileName], [ImportCount], [ImportAmount]) VALUES (1, '2024-01-31 00:00:00', 'bank.csv', 4, 862.50), (2, '2024-01-31 00:00:00', 'gl.csv', 3, 540.00);
INSERT INTO [tblACHCEV] ([Description], [ACH_Routing_ABA], [ACH_Account], [ACH_CheckingorSavings], [ACH_PersonalorCorporate], [fldActive], [fldInternalStatus], [fldtaxformat], [fldRecurringAmount], [fldCEV_type])
VALUES ('Sample Vendor', '091000019', '123456789', '0', '1', 1, 0, 0, 100.00, 3);
-- Untransmitted ACH records (as Quick Pay and an import write them), for the ACH grid and the Create ACH File page.
INSERT INTO [tblMasterBoth] ([BankorGL], [fldOrigin], [Date], [Amount], [ImportNo], [ImportMaster], [fldStatus], [RecordType], [Period], [dtPeriod], [ACH_Account], [ACH_Routing_ABA], [ACH_CheckingorSavings], [CHK_SAV], [Description], [Class_3_Letters], [fldACHDescription], [ACH_Status], [ACH_Log], [Text10], [ACH_PersonalorCorporate])
VALUES ('g', 'G/L', '2024-01-25 00:00:00', 100.00, 3, 0, 'Unmatched', '2', 1, '2024-01-31 00:00:00', '123456789', '091000019', '0', '22', 'Sample Vendor', 'PPD', 'PAYMENT', '1', 0, 'Untransmitted', '1'),
       ('g', 'G/L', '2024-01-25 00:00:00', 250.00, 4, 3, 'Unmatched', '2', 1, '2024-01-31 00:00:00', '555666777', '091000019', '0', '22', 'Jane Employee', 'PPD', 'PAYROLL', '1', 0, 'Untransmitted', '0'),
       ('g', 'G/L', '2024-01-26 00:00:00', -80.00, 4, 3, 'Unmatched', '2', 1, '2024-01-31 00:00:00', '888999000', '091000019', '0', '27', 'Acme Customer', 'PPD', 'COLLECTION', '1', 0, 'Untransmitted', '1');
-- A few lines of the routing-number listing (as an ABA update leaves them) for the ABA reports.
INSERT INTO [tblABANumbers2] ([fldABANumber], [fldOfficeCode], [fldServicingFRB], [fldRecordType], [fldChangeDate], [fldNewABANumber], [fldBankName], [fldAddress], [fldCity], [fldState], [fldZip], [fldZipExtension], [fldPhoneAreaCode], [fldPhonePrefix], [fldPhoneSuffix], [fldStatusCode])
VALUES ('091000019', 'O', '091000080', '1', '010124', '000000000', 'SAMPLE BANK', '100 MAIN STREET', 'MINNEAPOLIS', 'MN', '55401', '0000', '612', '555', '0100', '1'),
       ('011000015', 'O', '011000015', '0', '010124', '000000000', 'FEDERAL RESERVE BANK', '600 ATLANTIC AVENUE', 'BOSTON', 'MA', '02210', '0000', '617', '555', '0200', '1'),
       ('021000021', 'O', '021001208', '1', '010124', '000000000', 'CITY TRUST BANK', '270 PARK AVENUE', 'NEW YORK', 'NY', '10017', '0000', '212', '555', '0300', '1');
-- Payment notices by email: on, for every marked record (not only processed ones), sent through Outlook, with the message
-- templates for payments and for credits/collections; two payees of the ACH records have an address and are on hold.
UPDATE [tblPersistent2] SET [fldEmail_ACH_Recipients_Active] = 1, [fldEmail_ACH_Recipients_Send_Only_Processed] = 0,
  [fldEmail_ACH_Recipients_From] = 'payables@sample.example', [fldEmail_ACH_Recipients_From_Display] = 'Sample Company',
  [fldEmail_ACH_Recipients_Subject] = 'Payment notice', [emailMailServer] = 'Outlook',
  [fldEmail_ACH_Recipients_Message] = 'Dear [NAME], a payment of [AMOUNT] will be deposited on [DATE] to your account ending [ACCOUNT_LAST4].',
  [fldEmail_ACH_Recipients_Message_CREDIT] = 'Dear [NAME], [AMOUNT] will be collected on [DATE] from your account ending [ACCOUNT_LAST4].';
UPDATE [tblMasterBoth] SET [Text3] = 'vendor@sample.example', [Email_Status] = 2 WHERE [Description] = 'Sample Vendor';
UPDATE [tblMasterBoth] SET [Text3] = 'jane@sample.example; payroll@sample.example', [Email_Status] = 2 WHERE [Description] = 'Jane Employee';
