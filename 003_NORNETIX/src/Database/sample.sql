-- Sample data for trying NorneTix by hand: an environment, a department with a section and a duty,
-- a plan, three staff on it, two functions (with their Ugeplan columns) and three codes.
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

INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, Lokal, Plan_Ansat)
SELECT Id1, Id1, 'DEMO01', UPPER(Bruger), 1, '1', '1', CASE Bruger WHEN 'anne' THEN '-1-' ELSE '' END, '', ',1|20240101|30000101|0|Tj: 37|1.0000|0|0|3|M'
FROM Bruger_a WHERE Bruger IN ('anne', 'bo', 'carla');

INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, KunPlanlagger, Hent_Fra_Anden_Plan, Overskrift, DagBemanding, Bemanding1, Bemanding2)
VALUES (1, 'DEMO01', 1, 'Dagvagt', '1', '0700', '1500', 20240101, 99991231, 0, 'False', 'False', 0, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-'),
       (1, 'DEMO01', 2, 'Aftenvagt', '2', '1500', '2300', 20240101, 99991231, 0, 'False', 'False', 0, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-');
IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000);
IF col_length('Ugeplan', 'r2') IS NULL ALTER TABLE Ugeplan ADD r2 nvarchar(4000);

INSERT INTO Ugeplan_Koder (Lnogle, Aplan, KoderNavn, Koder, Antal, Dato, LonSystem, Tekst, DateFrom, DateTo, Color)
VALUES ('DEMO01', 1, 'Dag', '||D', 1, 20240101, 'SD', 'Dagvagt 7-15', 20000101, 30000101, 'White'),
       ('DEMO01', 1, 'Aften', '||A', 1, 20240101, 'SD', 'Aftenvagt 15-23', 20000101, 30000101, 'LightBlue'),
       ('DEMO01', 1, 'Fri', '||/', 1, 20240101, 'SD', 'Fridag', 20000101, 30000101, 'White');
