-- The program's database: the tables that SamplePayroll2020.mdf holds, for the SQL Server
-- stand-in (stubs/SqlClient.vb), which creates the database from this file when it is first opened.
-- Text compares without regard to case, as under SQL Server's default collation.
create collation ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);

create table Customer (
    custNo text collate ci, cName text collate ci, Add1 text collate ci, add2 text collate ci,
    add3 text collate ci, add4 text collate ci, pin text collate ci, PhoneNo text collate ci,
    MobileNo text collate ci, conPer text collate ci, eMail text collate ci, KstNo text collate ci,
    LWapp text collate ci, uArea text collate ci, otcaldays text collate ci
);

create table EmpMain (
    ESSNo text collate ci, eName text collate ci, fName text collate ci, Add1 text collate ci,
    Add2 text collate ci, Add3 text collate ci, Add4 text collate ci, pin text collate ci,
    PhoneNo text collate ci, MobileNo text collate ci, RefNameNo text collate ci, dob text collate ci,
    doj timestamp, Qualification text collate ci,
    Basic numeric not null default 0, HRA numeric not null default 0, Conv numeric not null default 0,
    Alw numeric not null default 0, LeaveWage numeric not null default 0,
    WashingWage numeric not null default 0, BonusAmt numeric not null default 0,
    PFNo text collate ci, ESINo text collate ci, HDFCNo text collate ci, EsiHosp text collate ci,
    Unit text collate ci, dol timestamp, eDes text collate ci,
    TravAlw numeric not null default 0, TDS numeric not null default 0, Active text collate ci,
    ICICIRefNo text collate ci, daVda numeric not null default 0, Gender text collate ci,
    InsAmt numeric not null default 0, PolicyNo text collate ci,
    WashingAllowance numeric not null default 0, NewPFNo text collate ci
);

create table SalSchemeTab (
    SName text collate ci, Basic numeric not null default 0, DA numeric not null default 0,
    HRA numeric not null default 0, Conv numeric not null default 0, RW numeric not null default 0,
    LeaveWage numeric not null default 0, Medical numeric not null default 0,
    Travel numeric not null default 0, WashingAllowance numeric not null default 0
);

create table AttnSal (
    aMonth timestamp, EssNo text collate ci, eName text collate ci, Unit text collate ci,
    wDays numeric not null default 0, ExwDays numeric not null default 0, whDays numeric not null default 0,
    NFHDays numeric not null default 0, salNo numeric not null default 0, exOtwdays numeric not null default 0,
    AdvanceAmt numeric not null default 0, FineAmt numeric not null default 0,
    Basic1 numeric not null default 0, DaVda1 numeric not null default 0, HRA1 numeric not null default 0,
    Conv1 numeric not null default 0, Alw1 numeric not null default 0, LeaveWage1 numeric not null default 0,
    WashingWage1 numeric not null default 0, TravAlw1 numeric not null default 0,
    TDS1 numeric not null default 0, BonusAmt1 numeric not null default 0,
    Basic numeric not null default 0, DaVda numeric not null default 0,
    HRA numeric not null default 0, Conv numeric not null default 0, Alw numeric not null default 0,
    LeaveWage numeric not null default 0, WashingWage numeric not null default 0,
    woAmt numeric not null default 0, adAmt numeric not null default 0, TotalE numeric not null default 0,
    PF numeric not null default 0, PFComp numeric not null default 0, ESI numeric not null default 0,
    ESIComp numeric not null default 0, PT numeric not null default 0, TotalD numeric not null default 0,
    FinalSal numeric not null default 0, LBAmt numeric not null default 0, TravAlw numeric not null default 0,
    TDSAmt numeric not null default 0, NFHAmt numeric not null default 0, InsAmt numeric not null default 0,
    BonusPaidAmt numeric not null default 0, adOtAmt numeric not null default 0,
    WashingAllowance numeric not null default 0, LWFAmt numeric not null default 0,
    ZeroAmt numeric not null default 0
);

create table DetailAttTab (
    aMonth timestamp, EssNo text collate ci, eName text collate ci, Unit text collate ci, wDays numeric,
    d1 text collate ci, d2 text collate ci, d3 text collate ci, d4 text collate ci, d5 text collate ci,
    d6 text collate ci, d7 text collate ci, d8 text collate ci, d9 text collate ci, d10 text collate ci,
    d11 text collate ci, d12 text collate ci, d13 text collate ci, d14 text collate ci, d15 text collate ci,
    d16 text collate ci, d17 text collate ci, d18 text collate ci, d19 text collate ci, d20 text collate ci,
    d21 text collate ci, d22 text collate ci, d23 text collate ci, d24 text collate ci, d25 text collate ci,
    d26 text collate ci, d27 text collate ci, d28 text collate ci, d29 text collate ci, d30 text collate ci,
    d31 text collate ci, Rem1 text collate ci, slNo numeric
);
