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

CREATE TABLE BRS_tIWBatch (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    LodgementDate TEXT, DBrID TEXT, BrID TEXT, BatchID TEXT);
CREATE TABLE BRS_tIWClrEntry (RecStatus TEXT, Version INTEGER, LodgementDate TEXT, BrID TEXT, BatchID TEXT, Rownum TEXT,
    InstrNo TEXT, InstrDate TEXT, TxnAmount TEXT, DDrawBankCode TEXT, DrawBankCode TEXT, DDrawBankBranchCode TEXT,
    DrawBankBranchCode TEXT, DAcctBrID TEXT, AcctBrID TEXT, DAcctPrID TEXT, AcctPrID TEXT, DAcctID TEXT, AcctID TEXT,
    ApplntLName TEXT, FileSNo TEXT, FileBatchNo TEXT, FileSortCode TEXT, FileTC TEXT, Favouring TEXT, InstrStat TEXT);
CREATE TABLE BRS_tIWClrBatch (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, BusnsDt TEXT, BatchID TEXT);
CREATE TABLE BRS_tIWClrBatchDtl (RecStatus TEXT, Version INTEGER, BrID TEXT, BusnsDt TEXT, BatchID TEXT, RowID TEXT,
    AcctBrID TEXT, AcctPrID TEXT, AcctID TEXT, ApplntLName TEXT, TxnAmount TEXT, InstrNo TEXT, InstrDate TEXT,
    DrawBankCode TEXT, Favouring TEXT, DrawBankBranchCode TEXT, InstrStat TEXT);
INSERT INTO SAM_tMenu VALUES ('M103', 'M100', 'Inward Entry Screen', 'IWE', 'IWE', 'E', 'Main/Clearing/InwardEntry',
    'NMCFGUVHDARLZP', '/UL_IW_EntryScreen_Add.aspx', 'S', 'OPR,MGR', 'BRS_tIWBatch', 4);
INSERT INTO SAM_tMenu VALUES ('M104', 'M100', 'Inward Clearing', 'IWC', 'IWC', 'E', 'Main/Clearing/InwardClearing',
    'NMCFGUVHDARLZP', '/UL_InwardClearingEntry_Add.aspx', 'S', 'OPR,MGR', 'BRS_tIWClrBatch', 5);

-- Receivable bills: entered by the larger program (seeded here); deposited, status-updated and posted by the BRS screens.
CREATE TABLE BRS_tBillsReceivDet (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, BRDID TEXT, BRSPrdId TEXT, DBRSPrdId TEXT, BRSAcctID TEXT, DBRSAcctID TEXT, CMPID TEXT, DCMPID TEXT,
    InstrTypCd TEXT, InstrNo TEXT, InstrDt TEXT, InstrAmt TEXT, DrawnBnk TEXT, DDrawnBnk TEXT, DrawnBr TEXT,
    InstrDepDt TEXT, Deposited TEXT, InstrStat TEXT, InstrStatDt TEXT, Reason TEXT, CommAmt TEXT, OthBnkChrg TEXT,
    WaiveOthBnkChrg TEXT, InstrRealzAmt TEXT, NetTransAmt TEXT, JVNo TEXT, Processed TEXT);
CREATE TABLE BRS_tInstrAcctLink (RecStatus TEXT, Version INTEGER, BrID TEXT, BRDID TEXT, BRID_BRS_tInstrAcctLink TEXT,
    BRDID_BRS_tInstrAcctLink TEXT, PRDID TEXT, AcctID TEXT, DAcctID TEXT, AMT TEXT, OprtnID TEXT, DOprtnID TEXT,
    AcctRealzAmt TEXT, Remarks TEXT, BRSPrdID TEXT, BRSAcctId TEXT, FrmDt TEXT, ToDt TEXT, Rownum TEXT);
INSERT INTO SAM_tMenu VALUES ('M200', 'M000', 'Bills', '', '', '', 'Main/Bills', '', '/UI_login.aspx', 'M', 'OPR,MGR', '', 10);
INSERT INTO SAM_tMenu VALUES ('M201', 'M200', 'Bills Receivable Entry', 'BRE', 'BRE', 'E', 'Main/Bills/ReceivableEntry',
    'VUARHDLZP', '/UL_BillsReceivableEntry_View.aspx', 'S', 'OPR,MGR', 'BRS_tBillsReceivDet', 11);
INSERT INTO SAM_tPrdMst VALUES ('BRS', 'Bills Receivable and Settlement');
INSERT INTO SAM_tAcctMst VALUES ('BR01', 'BRS', 'BRS001', 'Bills collection account');
INSERT INTO SAM_tAcctMst VALUES ('BR02', 'BRS', 'BRS101', 'Bills collection account');
INSERT INTO BRS_tBillsReceivDet (KeyFields, RecStatus, Version, ModifiedBy, ModifiedDate, BrID, BRDID, BRSPrdId, BRSAcctID, CMPID,
    InstrTypCd, InstrNo, InstrDt, InstrAmt, DrawnBnk, DrawnBr, Deposited, InstrStat) VALUES
    ('BR01/R001', 'A', 2, 'SEED', '2026-12-01', 'BR01', 'R001', 'BRS', 'BRS001', 'C01', 'CHQ', '500001', '2026-12-01', '1000', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R001', 'H', 1, 'SEED', '2026-11-30', 'BR01', 'R001', 'BRS', 'BRS001', 'C01', 'CHQ', '500001', '2026-12-01', '900', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R002', 'A', 1, 'SEED', '2026-12-01', 'BR01', 'R002', 'BRS', 'BRS001', 'C01', 'CHQ', '500002', '2026-12-02', '2000', 'CBK', 'C01', 'N', 'Pending'),
    ('BR01/R003', 'A', 1, 'SEED', '2026-12-01', 'BR01', 'R003', 'BRS', 'BRS001', 'C02', 'CHQ', '500003', '2026-12-03', '3000', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R004', 'A', 1, 'SEED', '2026-12-01', 'BR01', 'R004', 'BRS', 'BRS001', 'C01', 'PDC', '500004', '2026-12-14', '4000', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R005', 'A', 1, 'SEED', '2026-12-01', 'BR01', 'R005', 'BRS', 'BRS001', 'C01', 'ECS', '500005', '2026-12-14', '5000', 'CBK', 'C01', 'N', 'Pending'),
    ('BR02/R101', 'A', 1, 'SEED', '2026-12-01', 'BR02', 'R101', 'BRS', 'BRS101', 'C02', 'CHQ', '510001', '2026-12-04', '1500', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R006', 'U', 2, 'SEED', '2026-12-01', 'BR01', 'R006', 'BRS', 'BRS001', 'C01', 'CHQ', '500006', '2026-12-05', '600', 'SBK', 'S01', 'N', 'Pending'),
    ('BR01/R007', 'U', 2, 'SEED', '2026-12-01', 'BR01', 'R007', 'BRS', 'BRS001', 'C01', 'CHQ', '500007', '2026-12-05', '700', 'SBK', 'S01', 'N', 'Pending');
INSERT INTO BRS_tInstrAcctLink (RecStatus, Version, BrID, BRDID, BRID_BRS_tInstrAcctLink, BRDID_BRS_tInstrAcctLink, PRDID, AcctID, AMT, OprtnID, AcctRealzAmt, Remarks) VALUES
    ('A', 2, 'BR01', 'R001', 'BR01', 'R001', 'SB', 'SB001', '600', 'CR', '', ''), ('A', 2, 'BR01', 'R001', 'BR01', 'R001', 'CA', 'CA001', '400', 'CR', '', ''),
    ('H', 1, 'BR01', 'R001', 'BR01', 'R001', 'SB', 'SB001', '900', 'CR', '', ''),
    ('A', 1, 'BR01', 'R002', 'BR01', 'R002', 'SB', 'SB001', '2000', 'CR', '', ''), ('A', 1, 'BR01', 'R003', 'BR01', 'R003', 'CA', 'CA001', '3000', 'CR', '', ''),
    ('A', 1, 'BR01', 'R004', 'BR01', 'R004', 'SB', 'SB001', '4000', 'CR', '', ''), ('A', 1, 'BR01', 'R005', 'BR01', 'R005', 'CA', 'CA001', '5000', 'CR', '', ''),
    ('A', 1, 'BR02', 'R101', 'BR02', 'R101', 'SB', 'SB101', '1500', 'CR', '', ''),
    ('U', 2, 'BR01', 'R006', 'BR01', 'R006', 'SB', 'SB001', '600', 'CR', '', ''), ('U', 2, 'BR01', 'R007', 'BR01', 'R007', 'SB', 'SB001', '700', 'CR', '', '');
INSERT INTO SAM_tGeneral VALUES ('INSTRTYP', 'Cheque', 'CHQ', 1);
INSERT INTO SAM_tGeneral VALUES ('INSTRTYP', 'Demand Draft', 'DD', 2);
INSERT INTO SAM_tGeneral VALUES ('INSTRTYP', 'Pay Order', 'PO', 3);

CREATE TABLE BRS_tBillColnDet (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    DBrID TEXT, BrID TEXT, BCID TEXT, DPrdID TEXT, PrdID TEXT, DAcctID TEXT, AcctID TEXT, DraweeName TEXT, DraweeBnk TEXT,
    DraweeBr TEXT, BnkAddr1 TEXT, BnkAddr2 TEXT, BnkPinCode TEXT, InstrNo TEXT, InstrDt TEXT, InstrAmt TEXT, Tenure TEXT,
    DueDt TEXT, LRNo TEXT, LRDt TEXT, TransOprName TEXT, Condition TEXT, Narration TEXT, Purpose TEXT, RealizedAmt TEXT,
    RealizedDt TEXT, CommissionAmt TEXT);
INSERT INTO SAM_tMenu VALUES ('M202', 'M200', 'Outward Bill Collection', 'OBC', 'OBC', 'E', 'Main/Bills/OutwardBillCollection',
    'NMCFGUVHDARLZP', '/UL_BillColnEntry_Add.aspx', 'S', 'OPR,MGR', 'BRS_tBillColnDet', 12);
INSERT INTO SAM_tGeneral VALUES ('TENURE', 'On demand', 'DEMAND', 1);
INSERT INTO SAM_tGeneral VALUES ('TENURE', '30 days', '30D', 2);
INSERT INTO SAM_tGeneral VALUES ('TENURE', '90 days', '90D', 3);

CREATE TABLE BRS_tBillsPayableDet (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, BRSPrdID TEXT, DBRSPrdID TEXT, BRSAcctId TEXT, FrmDt TEXT, ToDt TEXT, BRDID TEXT, InstrTypCd TEXT, InstrNo TEXT,
    InstrDt TEXT, InstrAmt TEXT, ToWhomIssued TEXT, IssuedBnk TEXT, IssuedBr TEXT, InstrStat TEXT, InstrStatDt TEXT,
    ValueDt TEXT, JVNo TEXT);
CREATE TABLE BRS_tBillsPayInstr (RecStatus TEXT, Version INTEGER, BrID TEXT, BRSPrdID TEXT, BRSAcctId TEXT, FrmDt TEXT,
    ToDt TEXT, Rownum TEXT, BRDID TEXT, InstrTypCd TEXT, InstrNo TEXT, InstrDt TEXT, InstrAmt TEXT, ToWhomIssued TEXT,
    IssuedBnk TEXT, IssuedBr TEXT);
INSERT INTO SAM_tMenu VALUES ('M203', 'M200', 'Bills Payable Entry', 'BPE', 'BPE', 'E', 'Main/Bills/BillsPayableEntry',
    'NMCFGUVHDARLZP', '/UL_BillsPayEntry_Add.aspx', 'S', 'OPR,MGR', 'BRS_tBillsPayableDet', 13);

CREATE TABLE BRS_tBillsDepRun (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, FrmBrID TEXT, ToBrID TEXT, UptoDate TEXT, DtOfDep TEXT, TotalChequeAmount TEXT, ToChequeNo TEXT);
CREATE TABLE BRS_tBillsDepRunDtl (RecStatus TEXT, Version INTEGER, BrID TEXT, FrmBrID TEXT, ToBrID TEXT, UptoDate TEXT,
    DtOfDep TEXT, BRDID TEXT, InstrNo TEXT, InstrDt TEXT, DrawnBnk TEXT, InstrAmt TEXT, Deposited TEXT);
INSERT INTO SAM_tMenu VALUES ('M204', 'M200', 'Bills Deposit Details', 'DEP', 'DEP', 'E', 'Main/Bills/DepositDetails',
    'NMCFGUVHDARLZP', '/UL_BRSBillsDepDetails_Add_BRS.aspx', 'S', 'OPR,MGR', 'BRS_tBillsDepRun', 14);
INSERT INTO SAM_tMenu VALUES ('M205', 'M200', 'Bills Deposit Details (branch)', 'DEB', 'DEB', 'E', 'Main/Bills/DepositDetailsBranch',
    'NMCFGUVHDARLZP', '/UL_BRSBillsDepDetails_Add.aspx', 'S', 'OPR,MGR', 'BRS_tBillsDepRun', 15);
INSERT INTO SAM_tGeneral VALUES ('BRSCODE', 'State Bank', 'SBK', 1);
INSERT INTO SAM_tGeneral VALUES ('BRSCODE', 'City Co-operative Bank', 'CBK', 2);

-- Receivable cheques of the Market branch, for the deposit, status and posting screens.
INSERT INTO SAM_tBrMst VALUES ('BR03', 'Market Branch', 'WB', '2026-12-14', 'INR', 'EN');
INSERT INTO SAM_tAcctMst VALUES ('BR03', 'BRS', 'BRS301', 'Bills collection account');
INSERT INTO SAM_tAcctMst VALUES ('BR03', 'SB', 'SB301', 'Lakshmi Stores');
INSERT INTO SAM_tAcctMst VALUES ('BR03', 'CA', 'CA301', 'Harbour Exports');
WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 99)
INSERT INTO BRS_tBillsReceivDet (KeyFields, RecStatus, Version, ModifiedBy, ModifiedDate, BrID, BRDID, BRSPrdId, BRSAcctID, CMPID,
    InstrTypCd, InstrNo, InstrDt, InstrAmt, DrawnBnk, DrawnBr, Deposited, InstrStat)
SELECT 'BR03/M' || printf('%02d', i), 'A', 1, 'SEED', '2026-12-01', 'BR03', 'M' || printf('%02d', i), 'BRS', 'BRS301',
    CASE WHEN i % 2 = 0 THEN 'C01' ELSE 'C02' END, 'CHQ', printf('%06d', 600000 + i), date('2026-10-01', '+' || ((i - 1) % 60 + 1) || ' days'), CAST(i * 100 AS TEXT),
    CASE WHEN i % 2 = 0 THEN 'SBK' ELSE 'CBK' END, CASE WHEN i % 2 = 0 THEN 'S01' ELSE 'C01' END, 'N', 'Pending' FROM n;
INSERT INTO BRS_tInstrAcctLink (RecStatus, Version, BrID, BRDID, BRID_BRS_tInstrAcctLink, BRDID_BRS_tInstrAcctLink, PRDID, AcctID, AMT, OprtnID, AcctRealzAmt, Remarks)
SELECT 'A', 1, 'BR03', BRDID, 'BR03', BRDID, 'SB', 'SB301', InstrAmt, 'CR', '', '' FROM BRS_tBillsReceivDet WHERE BrID = 'BR03';

CREATE TABLE BRS_tRecStatRun (KeyFields TEXT, ScrId TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, FrmBrID TEXT, ToBrID TEXT, BRSPrdId TEXT, DBRSPrdId TEXT, BRSAcctID TEXT, DBRSAcctID TEXT, CMPID TEXT,
    UptoDate TEXT, FromDate TEXT, ToDate TEXT, ValueDate TEXT, TotalChequeAmount TEXT, ToChequeNo TEXT);
CREATE TABLE BRS_tRecStatRunDtl (RecStatus TEXT, ScrId TEXT, Version INTEGER, BrID TEXT, FrmBrID TEXT, ToBrID TEXT, BRSPrdId TEXT,
    BRSAcctID TEXT, UptoDate TEXT, FromDate TEXT, ToDate TEXT, BRDID TEXT, InstrNo TEXT, InstrTypCd TEXT, DrawnBnk TEXT,
    DrawnBr TEXT, InstrAmt TEXT, InstrDepDt TEXT, Instrstat TEXT, InstrStatDt TEXT, CommAmt TEXT, BankCharges TEXT,
    WaiveOthBnkChrg TEXT, InstrRealzAmt TEXT, NetTransAmt TEXT, Reason TEXT);
CREATE TABLE BRS_tRecStatRunSplit (RecStatus TEXT, ScrId TEXT, Version INTEGER, BrID TEXT, FrmBrID TEXT, ToBrID TEXT, BRSPrdId TEXT,
    BRSAcctID TEXT, UptoDate TEXT, FromDate TEXT, ToDate TEXT, BRDID_BRS_tInstrAcctLink TEXT, BRID_BRS_tInstrAcctLink TEXT,
    PRDID TEXT, AcctID TEXT, AMT TEXT, OprtnID TEXT, AcctRealzAmt TEXT, Remarks TEXT);
INSERT INTO SAM_tMenu VALUES ('M206', 'M200', 'Bills Receivable Status Updation', 'RST', 'RST', 'E', 'Main/Bills/ReceivableStatus',
    'NMCFGUVHDARLZP', '/UL_BRSBilRecStatUpd_Add.aspx', 'S', 'OPR,MGR', 'BRS_tRecStatRun', 16);
INSERT INTO SAM_tMenu VALUES ('M207', 'M200', 'Bills Receivable Status Updation (view)', 'RST', 'RSV', 'E', 'Main/Bills/ReceivableStatusView',
    'VPMUAR', '/UL_BRSBilRecStatUpd_View.aspx', 'S', 'OPR,MGR', 'BRS_tRecStatRun', 17);
INSERT INTO SAM_tMenu VALUES ('M208', 'M200', 'Status Updation by branch range', 'RSC', 'RSC', 'E', 'Main/Bills/ReceivableStatusRange',
    'NMCFGUVHDARLZP', '/UL_BRSBilRecStatUpd_Add_CCC.aspx', 'S', 'OPR,MGR', 'BRS_tRecStatRun', 18);
INSERT INTO SAM_tMenu VALUES ('M209', 'M200', 'Status Updation by company', 'RSE', 'RSE', 'E', 'Main/Bills/ReceivableStatusCompany',
    'NMCFGUVHDARLZP', '/UL_BRSBilRecStatUpd_Add_EMP.aspx', 'S', 'OPR,MGR', 'BRS_tRecStatRun', 19);
INSERT INTO SAM_tGeneral VALUES ('Stat', 'Pending', 'Pending', 1);
INSERT INTO SAM_tGeneral VALUES ('Stat', 'Realised', 'Realised', 2);
INSERT INTO SAM_tGeneral VALUES ('Stat', 'Returned', 'Returned', 3);

CREATE TABLE BRS_tBRSPosting (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, BRSPrdId TEXT, DBRSPrdId TEXT, BRSAcctID TEXT, DBRSAcctID TEXT, InstrDepDt TEXT, JVNo TEXT,
    OprType TEXT, OptnID TEXT, OptnName TEXT, OptnType TEXT, PrdType TEXT, OprtngBrID TEXT, OprBrID TEXT);
CREATE TABLE BRS_tBRSPostingDtl (RecStatus TEXT, Version INTEGER, BrID TEXT, BRSPrdId TEXT, BRSAcctID TEXT, InstrDepDt TEXT,
    BRDID TEXT, InstrTypCd TEXT, InstrNo TEXT, InstrDt TEXT, InstrAmt TEXT, DrawnBnk TEXT, DrawnBr TEXT, InstrStat TEXT,
    InstrStatDt TEXT, InstrRealzAmt TEXT, CommAmt TEXT, OthBnkChrg TEXT, WaiveOthBnkChrg TEXT, NetTransAmt TEXT, JVNo TEXT);
CREATE TABLE BRS_tBRSPostingSplit (RecStatus TEXT, Version INTEGER, BrID TEXT, BRSPrdId TEXT, BRSAcctID TEXT, InstrDepDt TEXT,
    BRDID_BRS_tInstrAcctLink TEXT, BRID_BRS_tInstrAcctLink TEXT, PRDID TEXT, AcctID TEXT, AMT TEXT, OprtnID TEXT,
    AcctRealzAmt TEXT, Remarks TEXT);
CREATE TABLE BRS_tJVNo (JVNo TEXT);
INSERT INTO SAM_tMenu VALUES ('M210', 'M200', 'BRS Posting', 'BPS', 'BPS', 'E', 'Main/Bills/BRSPosting',
    'NMCFGUVHDARLZP', '/UL_BRSPosting_Add.aspx', 'S', 'OPR,MGR', 'BRS_tBRSPosting', 20);

CREATE TABLE BRS_tBillsPayStat (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, BRSPrdID TEXT, DBRSPrdID TEXT, BRSAcctId TEXT, FromDate TEXT, ToDate TEXT);
CREATE TABLE BRS_tBillsPayStatDtl (RecStatus TEXT, Version INTEGER, BrID TEXT, BRSPrdID TEXT, BRSAcctId TEXT, FromDate TEXT,
    ToDate TEXT, Rownum TEXT, BRDID TEXT, InstrTypCd TEXT, InstrNo TEXT, InstrDt TEXT, InstrAmt TEXT, ToWhomIssued TEXT,
    IssuedBnk TEXT, IssuedBr TEXT, InstrStat TEXT, InstrStatDt TEXT, ValueDt TEXT, JVNo TEXT, PrevStat TEXT, PrevStatDt TEXT,
    PrevValueDt TEXT);
CREATE TABLE BRS_tBillsPayStatAcc (RecStatus TEXT, Version INTEGER, BrID TEXT, BRSPrdID TEXT, BRSAcctId TEXT, FromDate TEXT,
    ToDate TEXT, Rownum TEXT, BRDID_BRS_tInstrAcctLink TEXT, BRID_BRS_tInstrAcctLink TEXT, PRDID TEXT, AcctID TEXT, AMT TEXT,
    AcctRealzAmt TEXT);
INSERT INTO SAM_tMenu VALUES ('M211', 'M200', 'Bills Payable Status Updation', 'BPU', 'BPU', 'E', 'Main/Bills/PayableStatus',
    'NMCFGUVHDARLZP', '/UL_BRS_BillsPayStatUpd_Add.aspx', 'S', 'OPR,MGR', 'BRS_tBillsPayStat', 21);
INSERT INTO SAM_tGeneral VALUES ('PAYSTAT', 'Issued', 'Issued', 1);
INSERT INTO SAM_tGeneral VALUES ('PAYSTAT', 'Paid', 'Paid', 2);
INSERT INTO SAM_tGeneral VALUES ('PAYSTAT', 'Cancelled', 'Cancelled', 3);
INSERT INTO SAM_tGeneral VALUES ('PAYSTAT', 'Stopped', 'Stopped', 4);

CREATE TABLE BRS_tECSPrcs (KeyFields TEXT, RecStatus TEXT, Version INTEGER, ModifiedBy TEXT, ModifiedDate TEXT,
    BrID TEXT, DBrID TEXT, ValueDate TEXT, CBOPurpose TEXT, TotAmt TEXT, TotRecords TEXT);
CREATE TABLE BRS_tECSPrcsDtl (RecStatus TEXT, Version INTEGER, BrID TEXT, ValueDate TEXT, CBOPurpose TEXT, BRDID TEXT,
    InstrNo TEXT, InstrTypCd TEXT, InstrDt TEXT, InstrAmt TEXT, DrawnBnk TEXT, DrawnBr TEXT);
INSERT INTO SAM_tMenu VALUES ('M212', 'M200', 'ECS / PDC Processing', 'ECS', 'ECS', 'E', 'Main/Bills/ECSProcessing',
    'NMCFGUVHDARLZP', '/UL_ECSPrcs_Add.aspx', 'S', 'OPR,MGR', 'BRS_tECSPrcs', 22);
INSERT INTO SAM_tGeneral VALUES ('PDCECS', 'Post-dated cheques', 'PDC', 1);
INSERT INTO SAM_tGeneral VALUES ('PDCECS', 'ECS mandates', 'ECS', 2);
-- Post-dated cheques and ECS mandates falling due, for the processing screen.
WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 12)
INSERT INTO BRS_tBillsReceivDet (KeyFields, RecStatus, Version, ModifiedBy, ModifiedDate, BrID, BRDID, BRSPrdId, BRSAcctID, CMPID,
    InstrTypCd, InstrNo, InstrDt, InstrAmt, DrawnBnk, DrawnBr, Deposited, InstrStat)
SELECT 'BR01/E' || printf('%02d', i), 'A', 1, 'SEED', '2026-12-01', 'BR01', 'E' || printf('%02d', i), 'BRS', 'BRS001', 'C01',
    CASE WHEN i % 2 = 0 THEN 'ECS' ELSE 'PDC' END, printf('%06d', 520000 + i), date('2026-12-14', '+' || ((i - 1) / 4) || ' days'),
    CAST(i * 250 AS TEXT), 'SBK', 'S01', 'N', 'Pending' FROM n;
WITH RECURSIVE n(i) AS (SELECT 13 UNION ALL SELECT i + 1 FROM n WHERE i < 18)
INSERT INTO BRS_tBillsReceivDet (KeyFields, RecStatus, Version, ModifiedBy, ModifiedDate, BrID, BRDID, BRSPrdId, BRSAcctID, CMPID,
    InstrTypCd, InstrNo, InstrDt, InstrAmt, DrawnBnk, DrawnBr, Deposited, InstrStat)
SELECT 'BR01/E' || printf('%02d', i), 'A', 1, 'SEED', '2026-12-01', 'BR01', 'E' || printf('%02d', i), 'BRS', 'BRS001', 'C01',
    'PDC', printf('%06d', 520000 + i), '2026-12-17', '100', 'SBK', 'S01', 'N', 'Pending' FROM n;
