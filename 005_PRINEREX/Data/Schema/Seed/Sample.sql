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
INSERT INTO [tblPeriods] ([Period], [Month], [Reconciled]) VALUES (1, '2024-01-31 00:00:00', 0), (2, '2024-02-29 00:00:00', 0);
-- The next audit (match) number: 1 and 2 are used by the matched rows below.
INSERT INTO [tblAuditCounter] ([Audit]) VALUES (3);
INSERT INTO [tblDisableFeature] ([fldRole], [Description], [fldGroupName], [fldGroupNumber]) VALUES ('Administrator', 'All features', 'Admin', 1);
-- The default administrator of the Admin role (the security screen's own default user and password).
INSERT INTO [ztblPPSampleData] ([UserNumber], [fldUser], [fldPassword], [fldRole], [fldGroup]) VALUES (1, 'Admin', 'password', 'Admin', 1);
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
-- Payment notices by email (as the host's Email Setup leaves them): on, sent through Outlook, with the message
-- templates for payments and for credits/collections; two payees of the ACH records have an address and are on hold.
UPDATE [tblPersistent2] SET [fldEmail_ACH_Recipients_Active] = 1, [fldEmail_ACH_Recipients_Send_Only_Processed] = 1,
  [fldEmail_ACH_Recipients_From] = 'payables@sample.example', [fldEmail_ACH_Recipients_From_Display] = 'Sample Company',
  [fldEmail_ACH_Recipients_Subject] = 'Payment notice', [emailMailServer] = 'Outlook',
  [fldEmail_ACH_Recipients_Message] = 'Dear [NAME], a payment of [AMOUNT] will be deposited on [DATE] to your account ending [ACCOUNT_LAST4].',
  [fldEmail_ACH_Recipients_Message_CREDIT] = 'Dear [NAME], [AMOUNT] will be collected on [DATE] from your account ending [ACCOUNT_LAST4].';
UPDATE [tblMasterBoth] SET [Text3] = 'vendor@sample.example', [Email_Status] = 2 WHERE [Description] = 'Sample Vendor';
UPDATE [tblMasterBoth] SET [Text3] = 'jane@sample.example; payroll@sample.example', [Email_Status] = 2 WHERE [Description] = 'Jane Employee';
