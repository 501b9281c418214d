-- Sample data for trying NorneTix by hand: an environment, a department with a section and a duty,
-- a plan, three staff on it (Anne plans the plan and has the admin right), two functions (with their
-- Ugeplan columns) and three codes.
-- No licence key is stored (Admin_afd.LicensNogle stays empty): the launcher and the program still
-- need a key the licence service grants.
INSERT INTO Admin_server (Miljo, LDAP_Server, Login_metode, LoenSystem, Dokumenter_sti, Opdaterings_Folder)
VALUES ('Demo', 'LDAP://127.0.0.1:3389/dc=nornetix,dc=test', '', 'SD,19990101,30000101', '', '');

INSERT INTO Admin_afd (Lnogle, Lnavn, Miljo, TopInst, Inst, AfdInst, AfdKode, Dokumenter, Webkode, ExchangeAppointmentShow, UserCodeDBFromDate, MTT_Koder_Version)
VALUES ('DEMO01', 'Demoafdeling', 'Demo', '100', '110', '111', 'A1', '', '', 'False', '20000101', 'MTTKoder2_V3');

INSERT INTO Afd (Lnogle, Afd, Inaktiv) VALUES ('DEMO01', 'Sengeafsnit', 0);
INSERT INTO Bet (Lnogle, Bet) VALUES ('DEMO01', 'Dagvagt');
INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (1, 'DEMO01', 'Demoplan', 'ja', '110', 'A1');

INSERT INTO Bruger_a (Navn, Bruger, Titel, Oprettet, Adr, Tlf, Tlfmob, Mail, Exchange_Email)
VALUES ('Anne Andersen', 'anne', 1, 20240101, '', '', '', '', ''),
       ('Bo Berg', 'bo', 1, 20240101, '', '', '', '', ''),
       ('Carla Dam', 'carla', 2, 20240101, '', '', '', '', '');

INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, SuperUser, Lokal, Plan_Ansat)
SELECT Id1, Id1, 'DEMO01', UPPER(Bruger), 1, '1', '1', CASE Bruger WHEN 'anne' THEN '-1-' ELSE '' END, CASE Bruger WHEN 'anne' THEN '-1-' ELSE '' END, '', ',1|20240101|30000101|0|Tj: 37|1.0000|0|0|3|M'
FROM Bruger_a WHERE Bruger IN ('anne', 'bo', 'carla');

-- The department pays through SD: each person's CPR key, institution, department code and Tj number,
-- the plan periods under that number, and the person's SD period with its record (Data); Anne approves
-- the department's codes for salary.
UPDATE Bruger_a SET CPRSTR = 'c1a0f3e2d4b50001' WHERE Bruger = 'anne';
UPDATE Bruger_a SET CPRSTR = 'c1a0f3e2d4b50002' WHERE Bruger = 'bo';
UPDATE Bruger_a SET CPRSTR = 'c1a0f3e2d4b50003' WHERE Bruger = 'carla';
UPDATE Bruger_planer SET Inst = '110', AfdKode = 'A1', Tjnummer = '10001', SallaryApprove = '110\A1', Plan_Ansat = ',1|20240101|30000101|0|Tj: 10001|1.0000|0|0|3|M'
WHERE Lnogle = 'DEMO01' AND UserID = (SELECT Id1 FROM Bruger_a WHERE Bruger = 'anne');
UPDATE Bruger_planer SET Inst = '110', AfdKode = 'A1', Tjnummer = '10002', SallaryApprove = '', Plan_Ansat = ',1|20240101|30000101|0|Tj: 10002|1.0000|0|0|3|M'
WHERE Lnogle = 'DEMO01' AND UserID = (SELECT Id1 FROM Bruger_a WHERE Bruger = 'bo');
UPDATE Bruger_planer SET Inst = '110', AfdKode = 'A1', Tjnummer = '10003', SallaryApprove = '', Plan_Ansat = ',1|20240101|30000101|0|Tj: 10003|1.0000|0|0|3|M'
WHERE Lnogle = 'DEMO01' AND UserID = (SELECT Id1 FROM Bruger_a WHERE Bruger = 'carla');
INSERT INTO Bruger_Planer_Data_SD_Production (InstCode, AfdCode, Tjnr, CPRSTR, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet, Processed, Data)
VALUES ('110', 'A1', '10001', 'c1a0f3e2d4b50001', '20240101', '30000101', '10000', '', 'M', '1', 'TJ0110001A1  Anne Andersen                 Hospitalsvej 1                8000Aarhus C               M110000202401010101800001Sygeplejerske         100002024010130000101                    0000000000000000000'),
       ('110', 'A1', '10002', 'c1a0f3e2d4b50002', '20240101', '30000101', '10000', '', 'M', '1', 'TJ0110002A1  Bo Berg                       Hospitalsvej 1                8000Aarhus C               M110000202401010202800002Sygeplejerske         100002024010130000101                    0000000000000000000'),
       ('110', 'A1', '10003', 'c1a0f3e2d4b50003', '20240101', '30000101', '10000', '', 'M', '1', 'TJ0110003A1  Carla Dam                     Hospitalsvej 1                8000Aarhus C               M110000202401010303800003Social- og sundhedsass100002024010130000101                    0000000000000000000');

INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, KunPlanlagger, Hent_Fra_Anden_Plan, Overskrift, DagBemanding, Bemanding1, Bemanding2, Tilhorende_koder, Indsat_Ved_Indlasning)
VALUES (1, 'DEMO01', 1, 'Dagvagt', '1', '0700', '1500', 20240101, 30000101, 0, 'False', 'False', 0, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 'D', 1),
       (1, 'DEMO01', 2, 'Aftenvagt', '2', '1500', '2300', 20240101, 30000101, 0, 'False', 'False', 0, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 'A', 1);
IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000);
IF col_length('Ugeplan', 'r2') IS NULL ALTER TABLE Ugeplan ADD r2 nvarchar(4000);

INSERT INTO Ugeplan_Koder (Lnogle, Aplan, KoderNavn, Koder, Antal, Dato, LonSystem, Tekst, DateFrom, DateTo, Color)
VALUES ('DEMO01', 1, 'Dag', '||D', 1, 20240101, 'SD', 'Dagvagt 7-15', 20000101, 30000101, 'White'),
       ('DEMO01', 1, 'Aften', '||A', 1, 20240101, 'SD', 'Aftenvagt 15-23', 20000101, 30000101, 'LightBlue'),
       ('DEMO01', 1, 'Fri', '||/', 1, 20240101, 'SD', 'Fridag', 20000101, 30000101, 'White');

-- The plan's own parts: the auto roster (Plan_new › Rediger › Autoplan), Tjek ind/ud and card check-in.
UPDATE [Plan] SET AutoPlan = 'True', NoShowComponentsPlan = 'CheckInOutShow', CheckInCard = 'True' WHERE Lnogle = 'DEMO01' AND id = 1;

-- The wish plan: two wish functions that follow the plan's functions 1 and 2 (Nr) with their times and codes.
UPDATE [Plan] SET WishPlanActive = 'True' WHERE Lnogle = 'DEMO01' AND id = 1;
INSERT INTO WishPlanOpsaetning (Lnogle, Aplan, Nr, WishNavn, ShortNametext, WishKoder, Color, Bemanding1, Bemanding2, Type, Sorter, Funktions_Start, Funktions_Slut)
VALUES ('DEMO01', 1, 1, 'Dag', 'D', '0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D', '#FFFF80', '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', '', '1', 20240101, 30000101),
       ('DEMO01', 1, 2, 'Aften', 'A', '1500|2300|A,1500|2300|A,1500|2300|A,1500|2300|A,1500|2300|A,1500|2300|A,1500|2300|A', '#80FFFF', '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', '', '2', 20240101, 30000101);
