-- The rows without which the program can't start or reach a job (loaded after schema.sql).
-- Queries stored in _Interogari are T-SQL as the program sends it ('~' stands for a quote);
-- their column aliases are Table_Column and the first column is the key.

-- Row 0: the structure signature and the database version (= the program's Build number);
-- row 1: the SIGRID link is used; row 2: advance payments; row 5: sick-leave base over six months.
INSERT INTO _OpApp (Id, Valoare, Explicatii, Visible) VALUES
 (0, '100', 'VersiuneDB: CALLARO2016', false),
 (1, 'True', 'SIGRID', true),
 (2, 'True', 'Avans chenzinal', true),
 (5, '1', 'Baza de calcul concedii medicale: suma pe 6 luni', true);
INSERT INTO _DBParam (Id, Valoare) VALUES (1, '100');
INSERT INTO _IndexRows (Id, Data, Ora, idUser, Tabel, GUI) VALUES (10000, '2024-01-01', '00:00:00', 1, 'seed', 'seed');
-- Grid settings start from a row of their own: GetNewId reads MAX(Id) of the table before the first one is added.
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare) VALUES (1, 'seed', 'seed', 'seed', 0, '');

-- The administrator; the password is "default" as isCriptare encodes it for user 1, so the first
-- login sets a new one.
-- Role 0: the role a user added from the login form gets.
INSERT INTO UserRol (Id, Denumire) VALUES (0, 'Utilizator'), (1, 'Admin'), (2, 'Operator');
INSERT INTO Users (Id, username, pass, NumePrenume, IdRol, activ) VALUES
 (1, 'admin', '1LKzzwGGEOVfedsMat+BlQ==', 'Administrator', 1, true);

INSERT INTO xCAENTR (Id, Cod, Denumire, TarifRisc) VALUES
 (1, '6201', 'Activitati de realizare a soft-ului la comanda', 0.1500),
 (2, '4120', 'Lucrari de constructii a cladirilor rezidentiale si nerezidentiale', 0.4550);
INSERT INTO Societati (Id, Denumire, CIF, IdObiectTipuri, IdCAEN, DatoreazaRiscAcc, RgCom, AdresaSediuSocial,
    AdresaDomiciliuFiscal, TelSS, FaxSS, EmailSS, TelDF, FaxDF, EmailDF, Nume, Prenume, Functie) VALUES
 (1, 'Exemplu Salarii SRL', 'RO12345678', 20, 1, false, 'J40/1234/2010', 'Str. Exemplu 1, Bucuresti',
  'Str. Exemplu 1, Bucuresti', '0210000000', '', 'office@exemplu.ro', '0210000000', '', 'office@exemplu.ro',
  'Popescu', 'Ion', 'Administrator');

INSERT INTO _Concepte (Id, Denumire, Tabel) VALUES (1, 'Documente', 'Documente');
INSERT INTO _Stari (Id, Denumire, IdConcept, Pozitie, ico) VALUES
 (1, 'Deschis', 1, 1, 'Folder'), (5, 'Inchis', 1, 2, 'Folder');
-- The tree's folder picture: a blank placeholder.
INSERT INTO _Icons (Id, ico, icoimage) VALUES (1, 'Folder', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex'));

INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
-- 2020 lists each employee once, with the department of the latest open contract (no WHERE: the
-- grids take any WHERE in the text as their filter).
 (1, '_Stari', 'Select dbo._Stari.Id As _Stari_Id, dbo._Stari.Denumire As _Stari_Denumire, dbo._Stari.IdConcept As _Stari_IdConcept, dbo._Stari.Pozitie As _Stari_Pozitie, dbo._Stari.ico As _Stari_ico, dbo._Icons.icoimage As _Stari_icoimage FROM dbo._Stari LEFT OUTER JOIN dbo._Icons ON dbo._Icons.ico = dbo._Stari.ico', '_Stari.Id'),
 (2, '_Procese', 'Select dbo._Procese.Id As _Procese_Id, dbo._Procese.Denumire As _Procese_Denumire, dbo._Procese.IdConcept As _Procese_IdConcept, dbo._Procese.IdStareIni As _Procese_IdStareIni, dbo._Procese.IdStareFinal As _Procese_IdStareFinal, dbo._Procese.MethodName As _Procese_MethodName, dbo._Procese.ico As _Procese_ico, dbo._Concepte.Tabel As _Concepte_Tabel, StariIni.Pozitie As StariIni_Pozitie, StariFinal.Pozitie As StariFinal_Pozitie, StariFinal.Denumire As StariFinal_Denumire, IconiteFinal.icoimage As StariFinal_icoimage FROM dbo._Procese LEFT OUTER JOIN dbo._Concepte ON dbo._Concepte.Id = dbo._Procese.IdConcept LEFT OUTER JOIN dbo._Stari AS StariIni ON StariIni.Id = dbo._Procese.IdStareIni LEFT OUTER JOIN dbo._Stari AS StariFinal ON StariFinal.Id = dbo._Procese.IdStareFinal LEFT OUTER JOIN dbo._Icons AS IconiteFinal ON IconiteFinal.ico = StariFinal.ico', '_Procese.Id'),
 (3, 'UserRolKeyProces', 'Select dbo.UserRolKeyProces.Id As UserRolKeyProces_Id, dbo.UserRolKeyProces.IdRol As UserRolKeyProces_IdRol, dbo.UserRolKeyProces.IdProces As UserRolKeyProces_IdProces FROM dbo.UserRolKeyProces', 'UserRolKeyProces.Id'),
 (6, '_Icons', 'Select dbo._Icons.Id As _Icons_Id, dbo._Icons.ico As _Icons_ico, dbo._Icons.icoimage As _Icons_icoimage FROM dbo._Icons', '_Icons.Id'),
 (7, 'Societati', 'Select dbo.Societati.Id As Societati_Id, dbo.Societati.Denumire As Societati_Denumire, dbo.Societati.CIF As Societati_CIF, dbo.Societati.IdObiectTipuri As Societati_IdObiectTipuri, dbo.Societati.IdCAEN As Societati_IdCAEN, dbo.Societati.DatoreazaRiscAcc As Societati_DatoreazaRiscAcc, dbo.Societati.RgCom As Societati_RgCom, dbo.Societati.AdresaSediuSocial As Societati_AdresaSediuSocial, dbo.Societati.AdresaDomiciliuFiscal As Societati_AdresaDomiciliuFiscal, dbo.Societati.TelSS As Societati_TelSS, dbo.Societati.FaxSS As Societati_FaxSS, dbo.Societati.EmailSS As Societati_EmailSS, dbo.Societati.TelDF As Societati_TelDF, dbo.Societati.FaxDF As Societati_FaxDF, dbo.Societati.EmailDF As Societati_EmailDF, dbo.Societati.Nume As Societati_Nume, dbo.Societati.Prenume As Societati_Prenume, dbo.Societati.Functie As Societati_Functie, dbo.Societati.semnaturi As Societati_semnaturi, dbo.xCAENTR.TarifRisc As xCAENTR_TarifRisc, dbo._Tipuri.Tip As _Tipuri_Tip, dbo.xCAENTR.Cod As xCAEN_Simbol, dbo.xCasaAS.Simbol As xCasaAS_Simbol FROM dbo.Societati LEFT OUTER JOIN dbo.xCAENTR ON dbo.xCAENTR.Id = dbo.Societati.IdCAEN LEFT OUTER JOIN dbo._Tipuri ON dbo._Tipuri.Id = dbo.Societati.IdObiectTipuri LEFT OUTER JOIN dbo.xCasaAS ON dbo.xCasaAS.Id = dbo.Societati.idCasaAS', 'Societati.Id'),
 (503127, 'Taskuri', 'Select dbo.Taskuri.Id As Taskuri_Id, dbo.Taskuri.Task As Taskuri_Task, dbo.Taskuri.Descriere As Taskuri_Descriere, dbo.Taskuri.Scadent As Taskuri_Scadent, dbo.Taskuri.Deschis As Taskuri_Deschis, dbo.Taskuri.idUserCreator As Taskuri_idUserCreator, dbo.Users.NumePrenume As Users_NumePrenume, dbo.Users.username As Users_username, dbo.Taskuri.idUserOwner As Taskuri_idUserOwner, Users1.NumePrenume As Users1_NumePrenume, Users1.username As Users1_username FROM dbo.Taskuri LEFT OUTER JOIN dbo.Users ON dbo.Users.Id = dbo.Taskuri.idUserCreator LEFT OUTER JOIN dbo.Users AS Users1 ON Users1.Id = dbo.Taskuri.idUserOwner', 'Taskuri.Id'),
 (0, 'NoduriFolder', 'Select dbo._Noduri.Id As _Noduri_Id, dbo._Noduri.Denumire As _Noduri_Denumire, dbo._Noduri.Idp As _Noduri_Idp, dbo._Noduri.IndexNod As _Noduri_IndexNod, dbo._Noduri.codSQL As _Noduri_codSQL, dbo._Noduri.MethodName As _Noduri_MethodName FROM dbo._Noduri', '_Noduri.Id'),
 (9, 'Noduri', 'Select dbo._Noduri.Id As _Noduri_Id, dbo._Noduri.Denumire As _Noduri_Denumire, dbo._Noduri.Idp As _Noduri_Idp, dbo._Noduri.IndexNod As _Noduri_IndexNod, dbo._Noduri.codSQL As _Noduri_codSQL FROM dbo._Noduri', '_Noduri.Id');

-- The tree of the main window: the root folder and its nodes (codSQL = the _Interogari id the
-- node's grid shows; a folder shows query 0, its child nodes, as the tree's own folders do).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) VALUES
 (1, -1, 0, 0, 'CALLARO', 'Folder', 'Folder', 0, '', '', true, ''),
 (2, 1, 1, 1, 'Taskuri', 'Folder', 'Folder', 503127, '', '', false, ''),
 (3, 1, 2, 1, 'Societati', 'Folder', 'Folder', 7, '', '', false, '');

-- Fiscal parameters (Romania), valid from DataIni to DataFin (NULL: still in force).
INSERT INTO xParamFisc (Id, Impozit, Valoare, DataIni, DataFin, Explicatii) VALUES
 (1, 'aCAS', 25, '2018-01-01', NULL, 'CAS angajat %'),
 (2, 'aCASS', 10, '2018-01-01', NULL, 'CASS angajat %'),
 (3, 'IPV', 10, '2018-01-01', NULL, 'Impozit pe venit %'),
 (4, 'sCAM', 2.25, '2018-01-01', NULL, 'Contributia asiguratorie pentru munca %'),
 (5, 'sCAScs', 4, '2018-01-01', NULL, 'CAS angajator conditii speciale %'),
 (6, 'sCAScd', 8, '2018-01-01', NULL, 'CAS angajator conditii deosebite %'),
 (7, 'aCAScons', 21.25, '2019-01-01', NULL, 'CAS angajat constructii %'),
 (8, 'DiurnaMax', 2.5, '2018-01-01', NULL, 'Plafon diurna neimpozabila (ori diurna bugetara)'),
 (9, 'zileIndS', 5, '2018-01-01', NULL, 'Zile concediu medical platite de angajator'),
 (10, 'SalMinim', 2230, '2020-01-01', '2020-12-31', 'Salariu minim brut'),
 (11, 'SalMinim', 2300, '2021-01-01', '2021-12-31', 'Salariu minim brut'),
 (12, 'SalMinim', 2550, '2022-01-01', '2022-12-31', 'Salariu minim brut'),
 (13, 'SalMinim', 3000, '2023-01-01', '2023-09-30', 'Salariu minim brut'),
 (14, 'SalMinim', 3300, '2023-10-01', '2024-06-30', 'Salariu minim brut'),
 (15, 'SalMinim', 3700, '2024-07-01', '2024-12-31', 'Salariu minim brut'),
 (16, 'SalMinim', 4050, '2025-01-01', NULL, 'Salariu minim brut'),
 (17, 'SalMinimC', 3000, '2020-01-01', '2022-12-31', 'Salariu minim constructii'),
 (18, 'SalMinimC', 4000, '2023-01-01', '2023-12-31', 'Salariu minim constructii'),
 (19, 'SalMinimC', 4582, '2024-01-01', NULL, 'Salariu minim constructii'),
 (20, 'SalMinimSS', 2350, '2019-01-01', '2021-12-31', 'Salariu minim studii superioare'),
 (21, 'SalMinimSup', 2350, '2019-01-01', '2021-12-31', 'Salariu minim studii superioare'),
 (22, 'SalMediu', 5429, '2020-01-01', '2020-12-31', 'Castigul salarial mediu brut'),
 (23, 'SalMediu', 5380, '2021-01-01', '2021-12-31', 'Castigul salarial mediu brut'),
 (24, 'SalMediu', 6095, '2022-01-01', '2022-12-31', 'Castigul salarial mediu brut'),
 (25, 'SalMediu', 6789, '2023-01-01', '2023-12-31', 'Castigul salarial mediu brut'),
 (26, 'SalMediu', 7567, '2024-01-01', '2024-12-31', 'Castigul salarial mediu brut'),
 (27, 'SalMediu', 8571, '2025-01-01', NULL, 'Castigul salarial mediu brut'),
 (28, 'Deduceri_0', 510, '2018-01-01', '2022-12-31', 'Deducere personala 0 persoane'),
 (29, 'Deduceri_1', 670, '2018-01-01', '2022-12-31', 'Deducere personala 1 persoana'),
 (30, 'Deduceri_2', 830, '2018-01-01', '2022-12-31', 'Deducere personala 2 persoane'),
 (31, 'Deduceri_3', 990, '2018-01-01', '2022-12-31', 'Deducere personala 3 persoane'),
 (32, 'Deduceri_4', 1310, '2018-01-01', '2022-12-31', 'Deducere personala 4+ persoane'),
 (33, 'DeduceriValMin', 1950, '2018-01-01', '2022-12-31', 'Venit brut pana la care deducerea e intreaga'),
 (34, 'DeduceriValMax', 3600, '2018-01-01', '2022-12-31', 'Venit brut peste care nu se acorda deducere'),
 (35, 'Deduceri_0', 20, '2023-01-01', NULL, 'Deducere personala % din salariul minim, 0 persoane'),
 (36, 'Deduceri_1', 25, '2023-01-01', NULL, 'Deducere personala %, 1 persoana'),
 (37, 'Deduceri_2', 30, '2023-01-01', NULL, 'Deducere personala %, 2 persoane'),
 (38, 'Deduceri_3', 35, '2023-01-01', NULL, 'Deducere personala %, 3 persoane'),
 (39, 'Deduceri_4', 45, '2023-01-01', NULL, 'Deducere personala %, 4+ persoane'),
 (40, 'DeduceriValMin', 3000, '2023-01-01', '2023-09-30', 'Salariul minim'),
 (41, 'DeduceriValMax', 5000, '2023-01-01', '2023-09-30', 'Salariul minim + 2000'),
 (42, 'DeduceriValMin', 3300, '2023-10-01', '2024-06-30', 'Salariul minim'),
 (43, 'DeduceriValMax', 5300, '2023-10-01', '2024-06-30', 'Salariul minim + 2000'),
 (44, 'DeduceriValMin', 3700, '2024-07-01', '2024-12-31', 'Salariul minim'),
 (45, 'DeduceriValMax', 5700, '2024-07-01', '2024-12-31', 'Salariul minim + 2000'),
 (46, 'DeduceriValMin', 4050, '2025-01-01', NULL, 'Salariul minim'),
 (47, 'DeduceriValMax', 6050, '2025-01-01', NULL, 'Salariul minim + 2000'),
 (48, 'valTichetMasa', 20.17, '2020-01-01', '2021-12-31', 'Valoare maxima tichet de masa'),
 (49, 'valTichetMasa', 30, '2022-01-01', '2023-12-31', 'Valoare maxima tichet de masa'),
 (50, 'valTichetMasa', 40, '2024-01-01', NULL, 'Valoare maxima tichet de masa'),
 (51, 'VenitFaraTaxe', 200, '2023-10-01', NULL, 'Suma neimpozabila la salariul minim');

-- Public holidays (Romania) 2024-2025.
INSERT INTO xZileLibereOficial (Id, Data, Denumire) VALUES
 (1, '2024-01-01', 'Anul Nou'), (2, '2024-01-02', 'Anul Nou'), (3, '2024-01-06', 'Boboteaza'),
 (4, '2024-01-07', 'Sfantul Ioan'), (5, '2024-01-24', 'Unirea Principatelor'), (6, '2024-05-01', 'Ziua Muncii'),
 (7, '2024-05-03', 'Vinerea Mare'), (8, '2024-05-05', 'Pastele'), (9, '2024-05-06', 'A doua zi de Paste'),
 (10, '2024-06-01', 'Ziua Copilului'), (11, '2024-06-23', 'Rusaliile'), (12, '2024-06-24', 'A doua zi de Rusalii'),
 (13, '2024-08-15', 'Adormirea Maicii Domnului'), (14, '2024-11-30', 'Sfantul Andrei'), (15, '2024-12-01', 'Ziua Nationala'),
 (16, '2024-12-25', 'Craciunul'), (17, '2024-12-26', 'A doua zi de Craciun'),
 (18, '2025-01-01', 'Anul Nou'), (19, '2025-01-02', 'Anul Nou'), (20, '2025-01-06', 'Boboteaza'),
 (21, '2025-01-07', 'Sfantul Ioan'), (22, '2025-01-24', 'Unirea Principatelor'), (23, '2025-04-18', 'Vinerea Mare'),
 (24, '2025-04-20', 'Pastele'), (25, '2025-04-21', 'A doua zi de Paste'), (26, '2025-05-01', 'Ziua Muncii'),
 (27, '2025-06-01', 'Ziua Copilului'), (28, '2025-06-08', 'Rusaliile'), (29, '2025-06-09', 'A doua zi de Rusalii'),
 (30, '2025-08-15', 'Adormirea Maicii Domnului'), (31, '2025-11-30', 'Sfantul Andrei'), (32, '2025-12-01', 'Ziua Nationala'),
 (33, '2025-12-25', 'Craciunul'), (34, '2025-12-26', 'A doua zi de Craciun');

-- Queries of the payroll grids (ids as the code names them).
INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (2020, 'Salariati', 'Select dbo.Salariat.Id As Salariat_Id, dbo.Salariat.IdSocietate As Salariat_IdSocietate, dbo.Salariat.Nume As Salariat_Nume, dbo.Salariat.Prenume As Salariat_Prenume, dbo.Salariat.Denumire As Salariat_Denumire, dbo.Salariat.CNP As Salariat_CNP, dbo.Salariat.DataNasterii As Salariat_DataNasterii, dbo.Salariat.Adresa As Salariat_Adresa, dbo.Salariat.ContBancar As Salariat_ContBancar, dbo.Salariat.PlataVirament As Salariat_PlataVirament, dbo.Salariat.IdLocalitate As Salariat_IdLocalitate, dbo.Salariat.idCasaAS As Salariat_idCasaAS, dbo.Salariat.idStare As Salariat_idStare, dbo.Salariat.ico As Salariat_ico, dbo.Salariat.studiiSup As Salariat_studiiSup, dbo.Departamente.Denumire As Departamente_Denumire, dbo.xCasaAS.Simbol As xCasaAS_Simbol FROM dbo.Salariat LEFT OUTER JOIN (SELECT IdSalariat, MAX(CASE WHEN IdTipClauzaCM < 63 AND DataFinal IS NULL THEN Id END) As IdContractM FROM dbo.ContractM GROUP BY IdSalariat) As ContractDeschis ON ContractDeschis.IdSalariat = dbo.Salariat.Id LEFT OUTER JOIN dbo.ContractM ON dbo.ContractM.Id = ContractDeschis.IdContractM LEFT OUTER JOIN dbo.Departamente ON dbo.Departamente.Id = dbo.ContractM.idDepartament LEFT OUTER JOIN dbo.xCasaAS ON dbo.xCasaAS.Id = dbo.Salariat.idCasaAS', 'Salariat.Id'),
-- 2005 lists a contract without its employee too (the imports add the contract first); 4054 gives each
-- certificate its type's percentage and its initial certificate.
 (2005, 'ContracteMunca', 'Select dbo.ContractM.Id As ContractM_Id, dbo.ContractM.IdSalariat As ContractM_IdSalariat, dbo.ContractM.Denumire As ContractM_Denumire, dbo.ContractM.DataIni As ContractM_DataIni, dbo.ContractM.DataFinal As ContractM_DataFinal, dbo.ContractM.SalTarifar As ContractM_SalTarifar, dbo.ContractM.IdTipClauzaCM As ContractM_IdTipClauzaCM, dbo.ContractM.IdFunctie As ContractM_IdFunctie, dbo.ContractM.IdCalificare As ContractM_IdCalificare, dbo.ContractM.idDepartament As ContractM_idDepartament, dbo.ContractM.IdFormaCM As ContractM_IdFormaCM, dbo.ContractM.idConditiiMunca As ContractM_idConditiiMunca, dbo.ContractM.IdTipAsigurat As ContractM_IdTipAsigurat, dbo.ContractM.NormaOre As ContractM_NormaOre, dbo.ContractM.Handicap As ContractM_Handicap, dbo.ContractM.Pensionar As ContractM_Pensionar, dbo.ContractM.Pilon2 As ContractM_Pilon2, dbo.ContractM.PlatesteIPV As ContractM_PlatesteIPV, dbo.ContractM.Regie As ContractM_Regie, dbo.ContractM.ScutireOUG0417 As ContractM_ScutireOUG0417, dbo.ContractM.SporOreSupZL As ContractM_SporOreSupZL, dbo.ContractM.SporOreSupZN As ContractM_SporOreSupZN, dbo.ContractM.TicheteNr As ContractM_TicheteNr, dbo.ContractM.TicheteVal As ContractM_TicheteVal, dbo.ContractM.Vechime As ContractM_Vechime, dbo.ContractM.ZileCO As ContractM_ZileCO, dbo.ContractM.Avans As ContractM_Avans, dbo.ContractM.FunctiaDeBaza As ContractM_FunctiaDeBaza, dbo.ContractM.idStare As ContractM_idStare, dbo.ContractM.icon As ContractM_icon, dbo.ContractM.xAux As ContractM_xAux, dbo.ContractM.xAux1 As ContractM_xAux1, dbo.ContractM.xAux2 As ContractM_xAux2, dbo.ContractM.xAux3 As ContractM_xAux3, dbo.Salariat.Denumire As Salariat_Denumire, dbo.xCOR.Denumire As xCOR_Denumire, dbo.xTipAsigurat.Cod As xTipAsigurat_Cod, dbo.xTipSalExcPlataCS.Cod As xTipSalExcPlataCS_Cod FROM dbo.ContractM LEFT OUTER JOIN dbo.Salariat ON dbo.Salariat.Id = dbo.ContractM.IdSalariat LEFT OUTER JOIN dbo.xCOR ON dbo.xCOR.Id = dbo.ContractM.IdFunctie LEFT OUTER JOIN dbo.xTipAsigurat ON dbo.xTipAsigurat.Id = dbo.ContractM.IdTipAsigurat LEFT OUTER JOIN dbo.xTipSalExcPlataCS ON dbo.xTipSalExcPlataCS.Id = dbo.ContractM.IdTipSalExcPlataCS', 'ContractM.Id'),
 (3869, 'StatePlata', 'Select dbo.StatePlata.Id As StatePlata_Id, dbo.StatePlata.Denumire As StatePlata_Denumire, dbo.StatePlata.DataStat As StatePlata_DataStat, dbo.StatePlata.LunaStatPlata As StatePlata_LunaStatPlata, dbo.StatePlata.ZileLuna As StatePlata_ZileLuna, dbo.StatePlata.Editabil As StatePlata_Editabil, dbo.StatePlata.IdAvans As StatePlata_IdAvans, dbo.StatePlata.Constructii As StatePlata_Constructii, dbo.StatePlata.MsgErr As StatePlata_MsgErr, dbo.StatePlata.Avans As StatePlata_Avans, dbo.StatePlata.AvansOcazional As StatePlata_AvansOcazional, dbo.StatePlata.BazaCAM As StatePlata_BazaCAM, dbo.StatePlata.BazaCAMconstr As StatePlata_BazaCAMconstr, dbo.StatePlata.BazaCAScm As StatePlata_BazaCAScm, dbo.StatePlata.BazaCFAMBPcm As StatePlata_BazaCFAMBPcm, dbo.StatePlata.CifraAfConstructii As StatePlata_CifraAfConstructii, dbo.StatePlata.CifraAfConstructiiAnAnt As StatePlata_CifraAfConstructiiAnAnt, dbo.StatePlata.CifraAfTotal As StatePlata_CifraAfTotal, dbo.StatePlata.CifraAfTotalAnAnt As StatePlata_CifraAfTotalAnAnt, dbo.StatePlata.Diurna As StatePlata_Diurna, dbo.StatePlata.DiurnaImp As StatePlata_DiurnaImp, dbo.StatePlata.DiurnaNImp As StatePlata_DiurnaNImp, dbo.StatePlata.FDNPHandicap As StatePlata_FDNPHandicap, dbo.StatePlata.IPV As StatePlata_IPV, dbo.StatePlata.IPVlsc As StatePlata_IPVlsc, dbo.StatePlata.IPVscutit As StatePlata_IPVscutit, dbo.StatePlata.IPVstc As StatePlata_IPVstc, dbo.StatePlata.IndF As StatePlata_IndF, dbo.StatePlata.IndS As StatePlata_IndS, dbo.StatePlata.IndTipCMf As StatePlata_IndTipCMf, dbo.StatePlata.IndTipCMs As StatePlata_IndTipCMs, dbo.StatePlata.Indcm As StatePlata_Indcm, dbo.StatePlata.NrCazuriTipCM As StatePlata_NrCazuriTipCM, dbo.StatePlata.NrMediuSalariati As StatePlata_NrMediuSalariati, dbo.StatePlata.NrPensionari As StatePlata_NrPensionari, dbo.StatePlata.NrPersHandicap As StatePlata_NrPersHandicap, dbo.StatePlata.NrSalCAS As StatePlata_NrSalCAS, dbo.StatePlata.NrSalCCI As StatePlata_NrSalCCI, dbo.StatePlata.NrSalSOMAJ As StatePlata_NrSalSOMAJ, dbo.StatePlata.NrSalariati As StatePlata_NrSalariati, dbo.StatePlata.NrZileTipCMf As StatePlata_NrZileTipCMf, dbo.StatePlata.NrZileTipCMs As StatePlata_NrZileTipCMs, dbo.StatePlata.OreSupZL As StatePlata_OreSupZL, dbo.StatePlata.OreSupZN As StatePlata_OreSupZN, dbo.StatePlata.Penalizari As StatePlata_Penalizari, dbo.StatePlata.PondereConstructii As StatePlata_PondereConstructii, dbo.StatePlata.PondereConstructiiAnAnt As StatePlata_PondereConstructiiAnAnt, dbo.StatePlata.RestPlata As StatePlata_RestPlata, dbo.StatePlata.Retineri As StatePlata_Retineri, dbo.StatePlata.Sporuri As StatePlata_Sporuri, dbo.StatePlata.TotalObligatii As StatePlata_TotalObligatii, dbo.StatePlata.TotalVenitConditiiMunca As StatePlata_TotalVenitConditiiMunca, dbo.StatePlata.VenitCO As StatePlata_VenitCO, dbo.StatePlata.VenitLSC As StatePlata_VenitLSC, dbo.StatePlata.VenitPensionari As StatePlata_VenitPensionari, dbo.StatePlata.VenitPensionariIndF As StatePlata_VenitPensionariIndF, dbo.StatePlata.VenitPensionariIndS As StatePlata_VenitPensionariIndS, dbo.StatePlata.VenitSTC As StatePlata_VenitSTC, dbo.StatePlata.VenitTotal As StatePlata_VenitTotal, dbo.StatePlata.VenitTotalRealizat As StatePlata_VenitTotalRealizat, dbo.StatePlata.aCAS As StatePlata_aCAS, dbo.StatePlata.aCASS As StatePlata_aCASS, dbo.StatePlata.aCASSlsc As StatePlata_aCASSlsc, dbo.StatePlata.aCASSscutit As StatePlata_aCASSscutit, dbo.StatePlata.aCASSstc As StatePlata_aCASSstc, dbo.StatePlata.aCAScm As StatePlata_aCAScm, dbo.StatePlata.aCAScons As StatePlata_aCAScons, dbo.StatePlata.aCASlsc As StatePlata_aCASlsc, dbo.StatePlata.aCASstc As StatePlata_aCASstc, dbo.StatePlata.aSOMAJ As StatePlata_aSOMAJ, dbo.StatePlata.aSOMAJcm As StatePlata_aSOMAJcm, dbo.StatePlata.sCAM As StatePlata_sCAM, dbo.StatePlata.sCAMconstr As StatePlata_sCAMconstr, dbo.StatePlata.sCAS As StatePlata_sCAS, dbo.StatePlata.sCASS As StatePlata_sCASS, dbo.StatePlata.sCASScm As StatePlata_sCASScm, dbo.StatePlata.sCAScm As StatePlata_sCAScm, dbo.StatePlata.sCCIASS As StatePlata_sCCIASS, dbo.StatePlata.sCCIASScm As StatePlata_sCCIASScm, dbo.StatePlata.sCFAMBP As StatePlata_sCFAMBP, dbo.StatePlata.sCFAMBPcm As StatePlata_sCFAMBPcm, dbo.StatePlata.sCFGCS As StatePlata_sCFGCS, dbo.StatePlata.sCFGCScm As StatePlata_sCFGCScm, dbo.StatePlata.sSOMAJ As StatePlata_sSOMAJ, dbo.StatePlata.sSOMAJcm As StatePlata_sSOMAJcm FROM dbo.StatePlata', 'StatePlata.Id'),
 (4054, 'ConcediiMedicale', 'Select dbo.ConcediiMedicale.Id As ConcediiMedicale_Id, dbo.ConcediiMedicale.IdSalariat As ConcediiMedicale_IdSalariat, dbo.ConcediiMedicale.Serie As ConcediiMedicale_Serie, dbo.ConcediiMedicale.Numar As ConcediiMedicale_Numar, dbo.ConcediiMedicale.DataEmitere As ConcediiMedicale_DataEmitere, dbo.ConcediiMedicale.DataStart As ConcediiMedicale_DataStart, dbo.ConcediiMedicale.DataStop As ConcediiMedicale_DataStop, dbo.ConcediiMedicale.NumarZile As ConcediiMedicale_NumarZile, dbo.ConcediiMedicale.IdTipConcediuMedical As ConcediiMedicale_IdTipConcediuMedical, dbo.ConcediiMedicale.IdBoala As ConcediiMedicale_IdBoala, dbo.ConcediiMedicale.IdEmitent As ConcediiMedicale_IdEmitent, dbo.ConcediiMedicale.IdCertificatInitial As ConcediiMedicale_IdCertificatInitial, dbo.ConcediiMedicale.Initial As ConcediiMedicale_Initial, dbo.ConcediiMedicale.SerieCMIni As ConcediiMedicale_SerieCMIni, dbo.ConcediiMedicale.NumarCMIni As ConcediiMedicale_NumarCMIni, dbo.ConcediiMedicale.CNPCopil As ConcediiMedicale_CNPCopil, dbo.ConcediiMedicale.CasaAsigurari As ConcediiMedicale_CasaAsigurari, dbo.ConcediiMedicale.CodDoi As ConcediiMedicale_CodDoi, dbo.ConcediiMedicale.ConventieMedic As ConcediiMedicale_ConventieMedic, dbo.ConcediiMedicale.NrAvizMedic As ConcediiMedicale_NrAvizMedic, dbo.ConcediiMedicale.NumeMedic As ConcediiMedicale_NumeMedic, dbo.ConcediiMedicale.Observatii As ConcediiMedicale_Observatii, dbo.ConcediiMedicale.PrimaZiCM As ConcediiMedicale_PrimaZiCM, dbo.ConcediiMedicale.VenitBaza As ConcediiMedicale_VenitBaza, dbo.ConcediiMedicale.VenitMediu As ConcediiMedicale_VenitMediu, dbo.ConcediiMedicale.ZileBaza As ConcediiMedicale_ZileBaza, dbo.ConcediiMedicale.Valid As ConcediiMedicale_Valid, dbo.ConcediiMedicale.IndF As ConcediiMedicale_IndF, dbo.ConcediiMedicale.IndS As ConcediiMedicale_IndS, dbo.ConcediiMedicale.NrZileF As ConcediiMedicale_NrZileF, dbo.ConcediiMedicale.NrZileS As ConcediiMedicale_NrZileS, dbo.ConcediiMedicale.BazaCAMcm As ConcediiMedicale_BazaCAMcm, dbo.ConcediiMedicale.BazaCASScm As ConcediiMedicale_BazaCASScm, dbo.ConcediiMedicale.BazaCAScm As ConcediiMedicale_BazaCAScm, dbo.ConcediiMedicale.BazaCFAMBPcm As ConcediiMedicale_BazaCFAMBPcm, dbo.ConcediiMedicale.aCASScm As ConcediiMedicale_aCASScm, dbo.ConcediiMedicale.aCAScm As ConcediiMedicale_aCAScm, dbo.ConcediiMedicale.aSOMAJcm As ConcediiMedicale_aSOMAJcm, dbo.ConcediiMedicale.sCASScm As ConcediiMedicale_sCASScm, dbo.ConcediiMedicale.sCAScm As ConcediiMedicale_sCAScm, dbo.ConcediiMedicale.sCCIASScm As ConcediiMedicale_sCCIASScm, dbo.ConcediiMedicale.sCFAMBPcm As ConcediiMedicale_sCFAMBPcm, dbo.ConcediiMedicale.sCFGCScm As ConcediiMedicale_sCFGCScm, dbo.ConcediiMedicale.sSOMAJcm As ConcediiMedicale_sSOMAJcm, dbo.xCMedTipuri.Valoare As xCMedTipuri_Valoare, CMInitial.IdSalariat As CMInitial_IdSalariat, CMInitial.Serie As CMInitial_Serie, CMInitial.Numar As CMInitial_Numar, CMInitial.DataStart As CMInitial_DataStart, CMInitial.DataStop As CMInitial_DataStop, CMInitial.IdBoala As CMInitial_IdBoala, CMInitial.IdTipConcediuMedical As CMInitial_IdTipConcediuMedical, CMInitial.PrimaZiCM As CMInitial_PrimaZiCM FROM dbo.ConcediiMedicale LEFT OUTER JOIN dbo.xCMedTipuri ON dbo.xCMedTipuri.Id = dbo.ConcediiMedicale.IdTipConcediuMedical LEFT OUTER JOIN dbo.ConcediiMedicale AS CMInitial ON CMInitial.Id = dbo.ConcediiMedicale.IdCertificatInitial', 'ConcediiMedicale.Id'),
 (4194, 'SocietatiToate', 'Select dbo.Societati.Id As Societati_Id, dbo.Societati.Denumire As Societati_Denumire, dbo.Societati.CIF As Societati_CIF, dbo.Societati.IdObiectTipuri As Societati_IdObiectTipuri, dbo.Societati.IdCAEN As Societati_IdCAEN, dbo.Societati.DatoreazaRiscAcc As Societati_DatoreazaRiscAcc, dbo.Societati.RgCom As Societati_RgCom, dbo.Societati.AdresaSediuSocial As Societati_AdresaSediuSocial, dbo.Societati.AdresaDomiciliuFiscal As Societati_AdresaDomiciliuFiscal, dbo.Societati.TelSS As Societati_TelSS, dbo.Societati.FaxSS As Societati_FaxSS, dbo.Societati.EmailSS As Societati_EmailSS, dbo.Societati.TelDF As Societati_TelDF, dbo.Societati.FaxDF As Societati_FaxDF, dbo.Societati.EmailDF As Societati_EmailDF, dbo.Societati.Nume As Societati_Nume, dbo.Societati.Prenume As Societati_Prenume, dbo.Societati.Functie As Societati_Functie, dbo.Societati.semnaturi As Societati_semnaturi, dbo.xCAENTR.TarifRisc As xCAENTR_TarifRisc, dbo._Tipuri.Tip As _Tipuri_Tip, dbo.xCAENTR.Cod As xCAEN_Simbol, dbo.xCasaAS.Simbol As xCasaAS_Simbol FROM dbo.Societati LEFT OUTER JOIN dbo.xCAENTR ON dbo.xCAENTR.Id = dbo.Societati.IdCAEN LEFT OUTER JOIN dbo._Tipuri ON dbo._Tipuri.Id = dbo.Societati.IdObiectTipuri LEFT OUTER JOIN dbo.xCasaAS ON dbo.xCasaAS.Id = dbo.Societati.idCasaAS', 'Societati.Id');

INSERT INTO _Tipuri (Id, Obiect, Tip, Denumire, Pozitie) VALUES
-- The leave types are ids 1..10 (the code names them by number: SalCO.idObiectTipuri); contract
-- clauses below 63 are contracts and acts, 63 ends one.
 (61, 'ClauzaCM', 'Contract de Bază', 'Contract individual de munca', 1),
 (62, 'ClauzaCM', 'Act adițional', 'Act aditional', 2),
 (63, 'ClauzaCM', 'Incetare', 'Încetare Contract', 3),
 (20, 'Societati', 'Principală', 'Societatea principală', 1),
 (21, 'Societati', 'Secundară', 'Punct de lucru', 2),
 (1, 'SalCO', 'CO', 'Concediu de odihna', 1),
 (2, 'SalCO', 'CFS', 'Concediu fara salariu', 2),
 (3, 'SalCO', 'CCC', 'Concediu crestere copil', 3),
 (4, 'SalCO', 'CO platit', 'Concediu de odihna platit', 4),
 (5, 'SalCO', 'STC', 'Somaj tehnic', 5),
 (6, 'SalCO', 'LSC', 'Suspendare contract', 6),
 (7, 'SalCO', 'NM', 'Nemotivat', 7),
 (8, 'SalCO', 'CP', 'Concediu platit (evenimente)', 8),
 (9, 'SalCO', 'D1', 'Detasare 1', 9),
 (10, 'SalCO', 'D2', 'Detasare 2', 10),
 (110, 'AvansOcazional', 'CO', 'Avans concediu de odihna', 1);

-- A few made-up employees and their contracts.
INSERT INTO Departamente (Id, Denumire, Grup) VALUES (1, 'Administrativ', 'TESA'), (2, 'Productie', 'Direct');
INSERT INTO Salariat (Id, IdSocietate, Nume, Prenume, Denumire, CNP, DataNasterii, Adresa, ContBancar, PlataVirament, IdLocalitate, idCasaAS, idStare, studiiSup) VALUES
 (1, 1, 'Ionescu', 'Maria', 'Ionescu Maria', '2850312400014', '1985-03-12', 'Str. Lalelelor 3, Bucuresti', 'RO49AAAA1B31007593840000', true, NULL, NULL, 1, true),
 (2, 1, 'Popa', 'Andrei', 'Popa Andrei', '1900725400024', '1990-07-25', 'Str. Teilor 8, Bucuresti', 'RO49AAAA1B31007593840001', true, NULL, NULL, 1, false),
 (3, 1, 'Dumitru', 'Elena', 'Dumitru Elena', '2920101400033', '1992-01-01', 'Bd. Unirii 10, Bucuresti', '', false, NULL, NULL, 1, false);
-- ContractM.Avans: the advance, in percent of the tariff salary; PlatesteIPV: exempt from income tax.
INSERT INTO ContractM (Id, IdSalariat, Denumire, DataIni, DataFinal, SalTarifar, IdTipClauzaCM, IdFunctie, idDepartament, IdFormaCM, idConditiiMunca, IdTipAsigurat, NormaOre, Handicap, Pensionar, Pilon2, PlatesteIPV, Regie, ScutireOUG0417, SporOreSupZL, SporOreSupZN, TicheteNr, TicheteVal, ZileCO, Avans, FunctiaDeBaza) VALUES
 (1, 1, 'CIM 1/2020', '2020-02-01', NULL, 6500, 61, 1, 1, 1, 1, 1, 8, false, false, true, false, false, false, 75, 100, 0, 0, 21, 50, true),
 (2, 2, 'CIM 2/2021', '2021-05-01', NULL, 4500, 61, 2, 2, 1, 1, 1, 8, false, false, true, false, false, false, 75, 100, 20, 40, 21, 40, true),
 (3, 3, 'CIM 3/2023', '2023-09-01', NULL, 4050, 61, 2, 2, 1, 1, 1, 4, false, false, false, true, false, false, 75, 100, 0, 0, 21, 0, true);

INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) VALUES
 (4, 1, 3, 1, 'Salariati', 'Folder', 'Folder', 2020, '', '', false, ''),
 (5, 1, 4, 1, 'Contracte de munca', 'Folder', 'Folder', 2005, '', '', false, ''),
 (6, 1, 5, 1, 'State de plata', 'Folder', 'Folder', 3869, '', '', false, ''),
 (7, 1, 6, 1, 'Concedii medicale', 'Folder', 'Folder', 4054, '', '', false, '');

-- The columns of the main window's grids for the start's queries and of the task alert's grid,
-- shown in query order (a column the program meets first is hidden until someone shows it).
-- Id = <grid>.<query>.<column>, as the program looks it up.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], regexp_replace(c.m[1], '^_?[^_]+_', ''), 0, 50, '', 0,
    'Verdana; 8pt', -16777216, -1, c.m[1] NOT LIKE '%\_Id' ESCAPE '\', (c.n - 1)::text, false, false, false, false,
    0, 0, 0, 0, ' -1', '', '', 100
FROM (VALUES ('icgMain', 0), ('icgMain', 9), ('icgMain', 7), ('icgMain', 503127), ('icgTaskuri', 503127)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;
