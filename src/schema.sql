-- The office database that MelleDex reads and writes (SQLite): the tables and columns that the
-- add-in's code names. Make one with: sqlite3 office.db < schema.sql

-- Workers (Tax_Year '0001') and customers (Tax_Year '0002') of each system; the row of account
-- 'glblawyer999' holds the office-wide document counter in Credit.
CREATE TABLE THA001_Av (
    Tax_Year TEXT, System_No TEXT, Account_No TEXT, Name_009 TEXT, FrmtAccountNo TEXT,
    Curency TEXT, E_Mail TEXT, Status TEXT, Credit TEXT);

-- Files of a customer. A sub-file names its main file in Main_File_No; Closed is 1 for a closed file.
CREATE TABLE TLA011_File (
    File_No TEXT, FrmtFileNo TEXT, Description TEXT, System_No_001 TEXT, Account_No_001 TEXT,
    Main_File_No TEXT, Closed INTEGER DEFAULT 0, Civil_File_No TEXT, Policy_No TEXT, Claim_No TEXT);

-- The workers of a file; LawyerInCharge is -1 for the responsible lawyer.
CREATE TABLE tlb015 (
    file_no_011 TEXT, tax_year_001 TEXT, system_no_001 TEXT, Account_No_001 TEXT, LawyerInCharge INTEGER);

-- One row for each filed document.
CREATE TABLE TLB035_Word_doc (
    System_No TEXT, Tax_Year_001 TEXT, Account_No_001 TEXT, File_No TEXT, Doc_No TEXT,
    VersionNo TEXT, EditTime TEXT, Doc_Date TEXT, Doc_Author TEXT, Doc_Description TEXT,
    Location TEXT, SavedBy TEXT, Typed_By TEXT, ToWhomOffice TEXT, AttorneyName TEXT, ToWhom TEXT,
    DocType TEXT, DoC_Subject TEXT, DocSubsubject TEXT, Fileifun TEXT, Simuchin TEXT,
    LastSaved TEXT, extantion TEXT, CreationPlace INTEGER);

-- Document numbers handed out; the counter rows have the all-nines account and file.
CREATE TABLE TLB035_Help (
    Account_No_35 TEXT, file_no_35 TEXT, Doc_No_35 TEXT UNIQUE);

-- Reminders to a worker.
CREATE TABLE TLB019_Tizcoret (
    File_No_011 TEXT, C_Account_No_001 TEXT, L_Account_No_001 TEXT, Time TEXT, Remarks TEXT,
    Dateoftran TEXT, Judge_Name TEXT, Message_Ok TEXT, Hafifa TEXT, Year_013 TEXT, ID_Count TEXT,
    Estimated_time TEXT, file19 TEXT, C_System_No_001 TEXT, L_System_No_001 TEXT, Cust19 TEXT,
    DayOfWeek TEXT, Fmemo TEXT);

-- The office parameters row (ClassDCFN's columns).
CREATE TABLE DCFN (
    ID TEXT, File_Direction TEXT, Seperator TEXT, FSec1_Count TEXT, FSec2_Count TEXT,
    FSec3_Count TEXT, FSec4_Count TEXT, FSec5_Count TEXT, FSec6_Count TEXT, FSec7_Count TEXT,
    CSec1_Count TEXT, CSec2_Count TEXT, CSec3_Count TEXT, CSec4_Count TEXT, Compatibale TEXT,
    Office_Name TEXT, Hiuv TEXT, Word_Dir TEXT, DocCount TEXT, MustAuthor TEXT, MustLawyer TEXT,
    MustTyper TEXT, MustDocType TEXT, MustSubject TEXT, MustSubsubject TEXT, MustDeleteDate TEXT,
    MustDescription TEXT, MustOfficeName TEXT, Simuchin TEXT, MustSavedBy TEXT, MustSavedDate TEXT,
    New020_1 TEXT, New020_2 TEXT, New020_3 TEXT, Mehiron_B_M TEXT, AutoSimuchin TEXT);

CREATE TABLE Systems (System_No TEXT, Description TEXT);
CREATE TABLE DocTypes (System_No TEXT, Description TEXT);
CREATE TABLE Subjects (System_No TEXT, TableCode TEXT, Description TEXT);
CREATE TABLE SubSubjects (TableCode TEXT, SubDescription TEXT);
-- Folders linked to a file.
CREATE TABLE EfunDoc (System_No TEXT, File_No TEXT, Fldra TEXT, Fldradesc TEXT);
