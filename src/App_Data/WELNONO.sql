-- WELNONO schema and seed rows. The data layer creates App_Data/WELNONO.db from this file on first use.
-- Record tables carry the shared life cycle columns: KeyFields, RecStatus (A authorised, U unauthorised,
-- F draft, H previous version), Version, ModifiedBy, ModifiedDate.

CREATE TABLE SAM_tBank (BnkID TEXT PRIMARY KEY, BnkName TEXT);
CREATE TABLE SAM_tBrMst (BrID TEXT PRIMARY KEY, BrName TEXT, BnkID TEXT, BusnsDt TEXT, BrCyID TEXT, DefLangID TEXT);
CREATE TABLE SAM_tUsers (UsrID TEXT PRIMARY KEY, UsrName TEXT, BrID TEXT, JobRole TEXT, Lang TEXT, CmpName TEXT);
CREATE TABLE SAM_tMenu (MId TEXT PRIMARY KEY, ParentMId TEXT, Descr TEXT, ScrId TEXT, ScrAcronym TEXT, ScrType TEXT,
    MenuPath TEXT, AccessRights TEXT, link TEXT, MnuType TEXT, JobRoles TEXT, TableName TEXT, SortOrder INTEGER);
CREATE TABLE SAM_tGeneral (Purpose TEXT, Descr TEXT, Value TEXT, SortOrder INTEGER);
CREATE TABLE SAM_tAuditTrail (UnqID TEXT, AudType TEXT, UsrID TEXT, MnuID TEXT, AudDate TEXT, AudAction TEXT, AudTime TEXT);
CREATE TABLE SAM_tPrdMst (PrdID TEXT PRIMARY KEY, PrdName TEXT);
CREATE TABLE SAM_tAcctMst (BrID TEXT, PrdID TEXT, AcctID TEXT, AcctName TEXT, PRIMARY KEY (BrID, PrdID, AcctID));
CREATE TABLE BRS_tOBanks (BnkID TEXT PRIMARY KEY, BnkName TEXT);
CREATE TABLE BRS_tOBankBr (BnkID TEXT, BrCode TEXT, BrName TEXT, PRIMARY KEY (BnkID, BrCode));

CREATE TABLE BRS_tOWClrEntryHdr (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    Lodgementdate TEXT, Type TEXT, DBrID TEXT, BrID TEXT, BatchID TEXT, SubBatchID TEXT, DPrdID TEXT, PrdID TEXT,
    DAcctID TEXT, AcctID TEXT, BatchTotalAmount TEXT, HdnSubBatchID TEXT);
CREATE TABLE BRS_tOWClrEntrydtl (RecStatus TEXT, Version INTEGER, Lodgementdate TEXT, Type TEXT, BrID TEXT, BatchID TEXT,
    Rownum TEXT, InstrType TEXT, InstrNo TEXT, IssueDate TEXT, TxnAmount TEXT, DDrawBankCode TEXT, DrawBankCode TEXT,
    DDrawBankBranchCode TEXT, DrawBankBranchCode TEXT, Drawername TEXT, SubBatchID TEXT, PrdID TEXT, AcctID TEXT,
    DAcctID TEXT, BatchTotalAmount TEXT, Returned TEXT, ReturnDate TEXT, ReturnReason TEXT, ReturnCharge TEXT, Remarks TEXT);

INSERT INTO SAM_tBank VALUES ('WB', 'Welnono Bank');
INSERT INTO SAM_tBrMst VALUES ('BR01', 'Main Branch', 'WB', '2026-12-14', 'INR', 'EN');
INSERT INTO SAM_tBrMst VALUES ('BR02', 'City Branch', 'WB', '2026-12-14', 'INR', 'EN');
INSERT INTO SAM_tUsers VALUES ('OPR1', 'Operator One', 'BR01', 'OPR', 'EN', 'Welnono Bank Ltd');
INSERT INTO SAM_tUsers VALUES ('MGR1', 'Manager One', 'BR01', 'MGR', 'EN', 'Welnono Bank Ltd');
INSERT INTO SAM_tUsers VALUES ('OPR2', 'Operator Two', 'BR02', 'OPR', 'EN', 'Welnono Bank Ltd');
INSERT INTO SAM_tUsers VALUES ('AUD1', 'Auditor One', 'BR01', 'AUD', 'EN', 'Welnono Bank Ltd');

INSERT INTO SAM_tMenu VALUES ('M000', NULL, 'Main Menu', '', '', '', 'Main', '', '/UI_login.aspx', 'M', 'OPR,MGR,AUD', '', 0);
INSERT INTO SAM_tMenu VALUES ('M100', 'M000', 'Clearing', '', '', '', 'Main/Clearing', '', '/UI_login.aspx', 'M', 'OPR,MGR', '', 1);
INSERT INTO SAM_tMenu VALUES ('M101', 'M100', 'Outward Clearing Entry', 'OWC', 'OWC', 'E', 'Main/Clearing/OutwardClearingEntry',
    'NMCFGUVHDARLZP', '/UL_OWClrEntry_Add.aspx', 'S', 'OPR,MGR', 'BRS_tOWClrEntryHdr', 2);

INSERT INTO SAM_tPrdMst VALUES ('SB', 'Savings Bank');
INSERT INTO SAM_tPrdMst VALUES ('CA', 'Current Account');
INSERT INTO SAM_tAcctMst VALUES ('BR01', 'SB', 'SB001', 'Asha Rao');
INSERT INTO SAM_tAcctMst VALUES ('BR01', 'CA', 'CA001', 'Metro Traders');
INSERT INTO SAM_tAcctMst VALUES ('BR02', 'SB', 'SB101', 'Vikram Shah');
INSERT INTO BRS_tOBanks VALUES ('SBK', 'State Bank');
INSERT INTO BRS_tOBanks VALUES ('CBK', 'City Co-operative Bank');
INSERT INTO BRS_tOBankBr VALUES ('SBK', 'S01', 'State Bank Fort');
INSERT INTO BRS_tOBankBr VALUES ('CBK', 'C01', 'City Co-operative Market Road');

INSERT INTO SAM_tGeneral VALUES ('CLRTYPE', 'Local Clearing', 'LOCAL', 1);
INSERT INTO SAM_tGeneral VALUES ('CLRTYPE', 'High Value Clearing', 'HIGHVAL', 2);
INSERT INTO SAM_tGeneral VALUES ('INTTYP', 'Cheque', 'CHQ', 1);
INSERT INTO SAM_tGeneral VALUES ('INTTYP', 'Demand Draft', 'DD', 2);

CREATE TABLE BRS_tOWRetnMark (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    Lodgementdate TEXT, Descr TEXT, ReturnDate TEXT, ReturnReason TEXT, returncharge TEXT, remarks TEXT);
CREATE TABLE BRS_tOWRetnMarkDtl (RecStatus TEXT, Version INTEGER, Lodgementdate TEXT, Descr TEXT, Rownum TEXT, Type TEXT,
    BrID TEXT, BatchID TEXT, InstrType TEXT, InstrNo TEXT, IssueDate TEXT, TxnAmount TEXT, DrawBankCode TEXT,
    DrawBankBranchCode TEXT, Drawername TEXT, Returned TEXT, ReturnDate TEXT, ReturnReason TEXT, ReturnCharge TEXT, Remarks TEXT);
INSERT INTO SAM_tMenu VALUES ('M102', 'M100', 'Return Marking', 'RTM', 'RTM', 'E', 'Main/Clearing/ReturnMarking',
    'NMCFGUVHDARLZP', '/UL_clrRetnMark_Add.aspx', 'S', 'OPR,MGR', 'BRS_tOWRetnMark', 3);
INSERT INTO SAM_tGeneral VALUES ('RETRES', 'Funds insufficient', 'FUNDS', 1);
INSERT INTO SAM_tGeneral VALUES ('RETRES', 'Signature differs', 'SIGN', 2);
INSERT INTO SAM_tGeneral VALUES ('RETRES', 'Account closed', 'CLOSED', 3);
