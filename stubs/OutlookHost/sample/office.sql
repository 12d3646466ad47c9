-- Sample rows for trying the add-in from the host example (on top of src/schema.sql).
INSERT INTO Systems VALUES ('01', 'משרד ראשי'), ('02', 'מחלקת נזיקין');
INSERT INTO THA001_Av (Tax_Year, System_No, Account_No, Name_009, FrmtAccountNo, E_Mail, Status) VALUES
  ('0001', '01', 'W101', 'דנה לוי', 'W101', 'dana@example.com', '1'),
  ('0001', '01', 'W102', 'משה כהן', 'W102', 'moshe@example.com', '1'),
  ('0001', '02', 'W103', 'רות אברהם', 'W103', 'ruth@example.com', '1'),
  ('0002', '01', '100', 'ישראל ישראלי', '100', NULL, NULL),
  ('0002', '01', '200', 'חברת הדוגמה בע"מ', '200', NULL, NULL),
  ('0002', '01', '300', 'לקוח ותיק', '300', NULL, NULL),
  ('0002', '02', '400', 'נפגע תאונה', '400', NULL, NULL);
INSERT INTO THA001_Av (Tax_Year, System_No, Account_No, Name_009, Credit) VALUES ('0001', '01', 'glblawyer999', 'מונה מסמכים', '0000100');
INSERT INTO TLA011_File (File_No, FrmtFileNo, Description, System_No_001, Account_No_001, Main_File_No, Closed, Civil_File_No, Policy_No, Claim_No) VALUES
  ('100-1', '100-1', 'תביעת שכר', '01', '100', NULL, 0, '12345-01-26', 'P-777', 'CL-9'),
  ('100-2', '100-2', 'ייעוץ חוזי', '01', '100', NULL, 1, NULL, NULL, NULL),
  ('100-1-1', '100-1-1', 'ערעור', '01', '100', '100-1', 0, NULL, NULL, NULL),
  ('200-1', '200-1', 'רישום חברה', '01', '200', NULL, 0, '555-02-26', NULL, NULL),
  ('300-1', '300-1', 'תיק סגור', '01', '300', NULL, 1, NULL, NULL, NULL),
  ('400-1', '400-1', 'תאונת דרכים', '02', '400', NULL, 0, NULL, 'P-888', 'CL-10');
INSERT INTO tlb015 VALUES ('100-1', '0001', '01', 'W102', -1);
INSERT INTO DocTypes VALUES ('01', 'מכתב'), ('01', 'כתב תביעה'), ('01', 'חוזה'), ('02', 'חוות דעת');
INSERT INTO Subjects VALUES ('01', 'S1', 'דיונים'), ('01', 'S2', 'התכתבות'), ('02', 'S3', 'רפואי');
INSERT INTO SubSubjects VALUES ('S1', 'דיון מוקדם'), ('S1', 'הוכחות'), ('S2', 'מול הלקוח');
INSERT INTO EfunDoc VALUES ('01', '100-1', 'A1', 'מסמכי בית משפט'), ('01', '100-1', 'A2', 'ראיות');
INSERT INTO TLB035_Help VALUES ('9999999999999999', '9999999999999999999999999', '0000100');
INSERT INTO DCFN (ID, Office_Name, Word_Dir, DocCount, Simuchin, Compatibale, New020_3, AutoSimuchin,
  MustDocType, MustSubject, MustSubsubject, MustDescription, MustOfficeName)
  VALUES ('1', 'משרד לדוגמה', 'filed', '1', '3', '0', '0', '0', 'True', 'False', 'False', 'True', 'False');
