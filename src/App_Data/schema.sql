-- The outpatient home page's tables (SQLite). Dates are stored as text, 'yyyy-MM-dd HH:mm:ss'.
-- Y/N flags are 'Y' or 'N'.

CREATE TABLE Doctor (Do_Code TEXT PRIMARY KEY, Doc_Name TEXT NOT NULL);
CREATE TABLE Customer (Cu_Code TEXT PRIMARY KEY, Cuc_Name TEXT NOT NULL);
CREATE TABLE BillSerial (Bl_Code TEXT PRIMARY KEY, Blc_Desc TEXT NOT NULL);

CREATE TABLE DiscountAuthority (DA_CODE TEXT PRIMARY KEY, DAC_DESC TEXT NOT NULL);
-- The discount authorities each user may choose.
CREATE TABLE DiscountAuthorityUser (
    DA_CODE TEXT NOT NULL REFERENCES DiscountAuthority,
    US_CODE TEXT NOT NULL,
    PRIMARY KEY (DA_CODE, US_CODE));

-- The menu rights granted to a user in a hospital, by module (OP, ...) and menu type.
CREATE TABLE UserMenuRight (
    HO_CODE TEXT NOT NULL,
    US_CODE TEXT NOT NULL,
    MODULE TEXT NOT NULL,
    MENU_TYPE TEXT NOT NULL,
    CMENU_UNIQUEID TEXT NOT NULL);

CREATE TABLE OpVisit (
    Vsc_Slno INTEGER PRIMARY KEY,
    Vsc_Slnouniq TEXT NOT NULL UNIQUE,
    Vs_No TEXT NOT NULL,
    Pt_No TEXT NOT NULL,
    Do_Code TEXT NOT NULL REFERENCES Doctor,
    Ho_Code TEXT NOT NULL,
    Vsd_Date DATETIME NOT NULL,
    Vsc_Consulted TEXT NOT NULL DEFAULT 'N',
    Vsc_Cancel TEXT NOT NULL DEFAULT 'N',
    Vsc_CanRemark TEXT,
    Vsc_CanUser TEXT,
    Vsc_Ent TEXT);

CREATE TABLE OpBooking (
    Bk_Slno INTEGER PRIMARY KEY,
    Vsc_Slno INTEGER REFERENCES OpVisit,
    Do_Code TEXT REFERENCES Doctor,
    Rpc_Slno TEXT);

CREATE TABLE OpReceipt (
    Rpc_Code TEXT PRIMARY KEY,
    Vsc_Slno INTEGER NOT NULL REFERENCES OpVisit,
    Rpd_Date DATETIME NOT NULL,
    Rpn_NetAmt DECIMAL NOT NULL DEFAULT 0,
    Rpc_Cancel TEXT NOT NULL DEFAULT 'N',
    Rpc_CanRemark TEXT,
    Rpc_CanUser TEXT,
    Rpc_Ent TEXT);

CREATE TABLE OpBill (
    Opc_Slno INTEGER PRIMARY KEY,
    Op_No TEXT NOT NULL,
    Opd_Date DATETIME NOT NULL,
    Billtype TEXT NOT NULL,
    Vsc_Slno INTEGER NOT NULL REFERENCES OpVisit,
    Opc_Collected TEXT NOT NULL DEFAULT 'N',
    Opc_Cancel TEXT NOT NULL DEFAULT 'N');

-- Consultation rooms; Vsc_Slno is the visit that holds the room, NULL when it is free.
CREATE TABLE ConsultRoom (Rm_Code TEXT PRIMARY KEY, Vsc_Slno INTEGER REFERENCES OpVisit);

CREATE TABLE CrossConsultation (Vsc_Slno INTEGER NOT NULL REFERENCES OpVisit, Do_Code TEXT NOT NULL REFERENCES Doctor);
CREATE TABLE DoctorTransfer (
    Vsc_Slno INTEGER NOT NULL REFERENCES OpVisit,
    From_Do_Code TEXT NOT NULL REFERENCES Doctor,
    To_Do_Code TEXT NOT NULL REFERENCES Doctor);

-- The day closes each user has made.
CREATE TABLE OpDayClose (Dc_Slno INTEGER PRIMARY KEY, US_CODE TEXT NOT NULL, Dc_Date DATETIME NOT NULL);

CREATE TABLE PatientFeedBack (
    FeedBackSlNo INTEGER PRIMARY KEY,
    FeedBackFormSlNo TEXT,
    FeedBackType TEXT NOT NULL,
    PatientNo TEXT NOT NULL,
    IPNo TEXT,
    AdmissionDate DATETIME,
    AssignedEmployee TEXT,
    ClosedStatus INTEGER NOT NULL DEFAULT 0,
    CancelledStatus INTEGER NOT NULL DEFAULT 0,
    CancelledUser TEXT,
    UserCode TEXT);

CREATE TABLE AppLog (
    Apc_Slno INTEGER PRIMARY KEY,
    APC_DOCNO TEXT,
    APD_DOCDATE DATETIME,
    APC_BEFORE TEXT,
    APC_ACTION TEXT,
    APC_AFTER TEXT,
    PT_NO TEXT,
    US_CODE TEXT,
    APC_REASON TEXT,
    CREATED_US_CODE TEXT,
    APC_MHCODE TEXT,
    APC_MACHINE TEXT,
    APC_OSUSER TEXT,
    APC_MODULEFROM TEXT);
