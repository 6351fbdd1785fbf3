-- Declarations D112 and D205: the queries, lookup rows and sample pay statements the
-- declarations read. Ids 12000-12999 in shared tables. Rows that another file may also define
-- are added only when missing.

-- Lookups read by the declarations.
CREATE TABLE xTipSalExcPlataCS (Id int PRIMARY KEY, Cod varchar(10), Denumire varchar(300));
CREATE TABLE xCMedMaladii (Id int PRIMARY KEY, cod varchar(10), Denumire varchar(300));
-- Labels of the D112 comparison window: IdX '<table>' names a section (tabel = 1),
-- '<table>column' a column header.
CREATE TABLE xD112Format (Id int PRIMARY KEY, IdX varchar(100), denumire varchar(300), tabel int);
-- Dividends paid in a year (D205).
CREATE TABLE Dividende (Id int PRIMARY KEY, Data timestamp(3), cifR varchar(20), den1 varchar(200),
    tipvenit1 varchar(10), baza1 numeric(18,2), imp1 numeric(18,2));

INSERT INTO xTipSalExcPlataCS (Id, Cod, Denumire) VALUES (1, '1', 'Scutit conform art. 60 pct. 5 Cod fiscal');
INSERT INTO xCMedMaladii (Id, cod, Denumire) VALUES (1, '001', 'Boala obisnuita'), (2, '014', 'Maladii infectocontagioase');
INSERT INTO xCasaAS (Id, Simbol, Denumire) VALUES (12001, 'CASMB', 'Casa de Asigurari de Sanatate a Municipiului Bucuresti')
    ON CONFLICT (Id) DO NOTHING;
INSERT INTO _Tipuri (Id, Obiect, Tip, Denumire, Pozitie) VALUES
 (20, 'Societati', 'Principală', 'Societatea principala', 1),
 (61, 'ClauzaCM', 'CIM baza', 'Contract individual de munca (baza)', 1)
    ON CONFLICT (Id) DO NOTHING;
UPDATE Societati SET idCasaAS = 12001 WHERE Id = 1 AND idCasaAS IS NULL;
-- The certificates' query also gives each row its employee's CNP and its diagnosis code (D112 section D).
UPDATE _Interogari SET Valoare = replace(Valoare, ' FROM dbo.ConcediiMedicale',
  ', dbo.Salariat.CNP As Salariat_CNP, dbo.xCMedMaladii.cod As xCMedMaladii_cod FROM dbo.ConcediiMedicale LEFT OUTER JOIN dbo.Salariat ON dbo.Salariat.Id = dbo.ConcediiMedicale.IdSalariat LEFT OUTER JOIN dbo.xCMedMaladii ON dbo.xCMedMaladii.Id = dbo.ConcediiMedicale.IdBoala')
WHERE Id = 4054 AND Valoare NOT LIKE '%xCMedMaladii_cod%';

INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (3917, 'CalculStatPlata', 'Select dbo.CalculStatPlata.Id As CalculStatPlata_Id, dbo.CalculStatPlata.IdStatPlata As CalculStatPlata_IdStatPlata, dbo.CalculStatPlata.IdSalariat As CalculStatPlata_IdSalariat, dbo.CalculStatPlata.IdCMunca As CalculStatPlata_IdCMunca, dbo.CalculStatPlata.Denumire As CalculStatPlata_Denumire, dbo.CalculStatPlata.Functia As CalculStatPlata_Functia, dbo.CalculStatPlata.AsigScutConstr As CalculStatPlata_AsigScutConstr, dbo.CalculStatPlata.Avans As CalculStatPlata_Avans, dbo.CalculStatPlata.AvansCM As CalculStatPlata_AvansCM, dbo.CalculStatPlata.AvansOcazional As CalculStatPlata_AvansOcazional, dbo.CalculStatPlata.BazaCAMcm As CalculStatPlata_BazaCAMcm, dbo.CalculStatPlata.BazaCAScm As CalculStatPlata_BazaCAScm, dbo.CalculStatPlata.BazaCFAMBPcm As CalculStatPlata_BazaCFAMBPcm, dbo.CalculStatPlata.ConditiiMunca As CalculStatPlata_ConditiiMunca, dbo.CalculStatPlata.CopiiEleviIntretinere As CalculStatPlata_CopiiEleviIntretinere, dbo.CalculStatPlata.CostSalarial As CalculStatPlata_CostSalarial, dbo.CalculStatPlata.CostSalarialOra As CalculStatPlata_CostSalarialOra, dbo.CalculStatPlata.CostSalarialZi As CalculStatPlata_CostSalarialZi, dbo.CalculStatPlata.DeducereSuplimentara As CalculStatPlata_DeducereSuplimentara, dbo.CalculStatPlata.Deduceri As CalculStatPlata_Deduceri, dbo.CalculStatPlata.DiferentaCASS As CalculStatPlata_DiferentaCASS, dbo.CalculStatPlata.Diurna As CalculStatPlata_Diurna, dbo.CalculStatPlata.DiurnaImp As CalculStatPlata_DiurnaImp, dbo.CalculStatPlata.DiurnaNImp As CalculStatPlata_DiurnaNImp, dbo.CalculStatPlata.ExceptieOUG8 As CalculStatPlata_ExceptieOUG8, dbo.CalculStatPlata.FunctiaDeBaza As CalculStatPlata_FunctiaDeBaza, dbo.CalculStatPlata.Handicap As CalculStatPlata_Handicap, dbo.CalculStatPlata.IPV As CalculStatPlata_IPV, dbo.CalculStatPlata.IPVlsc As CalculStatPlata_IPVlsc, dbo.CalculStatPlata.IPVscutit As CalculStatPlata_IPVscutit, dbo.CalculStatPlata.IPVstc As CalculStatPlata_IPVstc, dbo.CalculStatPlata.IndCM As CalculStatPlata_IndCM, dbo.CalculStatPlata.IndF As CalculStatPlata_IndF, dbo.CalculStatPlata.IndNoIPV As CalculStatPlata_IndNoIPV, dbo.CalculStatPlata.IndS As CalculStatPlata_IndS, dbo.CalculStatPlata.IndTipCMf As CalculStatPlata_IndTipCMf, dbo.CalculStatPlata.IndTipCMs As CalculStatPlata_IndTipCMs, dbo.CalculStatPlata.MajoratOUG0407 As CalculStatPlata_MajoratOUG0407, dbo.CalculStatPlata.NormaOre As CalculStatPlata_NormaOre, dbo.CalculStatPlata.NrCazuriTipCM As CalculStatPlata_NrCazuriTipCM, dbo.CalculStatPlata.NrZileCCC As CalculStatPlata_NrZileCCC, dbo.CalculStatPlata.NrZileCFS As CalculStatPlata_NrZileCFS, dbo.CalculStatPlata.NrZileF As CalculStatPlata_NrZileF, dbo.CalculStatPlata.NrZileLSC As CalculStatPlata_NrZileLSC, dbo.CalculStatPlata.NrZileNM As CalculStatPlata_NrZileNM, dbo.CalculStatPlata.NrZileS As CalculStatPlata_NrZileS, dbo.CalculStatPlata.NrZileSTC As CalculStatPlata_NrZileSTC, dbo.CalculStatPlata.NrZileTipCMf As CalculStatPlata_NrZileTipCMf, dbo.CalculStatPlata.NrZileTipCMs As CalculStatPlata_NrZileTipCMs, dbo.CalculStatPlata.OreRealizate As CalculStatPlata_OreRealizate, dbo.CalculStatPlata.OreSupZL As CalculStatPlata_OreSupZL, dbo.CalculStatPlata.OreSupZN As CalculStatPlata_OreSupZN, dbo.CalculStatPlata.Penalizari As CalculStatPlata_Penalizari, dbo.CalculStatPlata.Pensionar As CalculStatPlata_Pensionar, dbo.CalculStatPlata.PersoaneIntretinere As CalculStatPlata_PersoaneIntretinere, dbo.CalculStatPlata.Pilon2 As CalculStatPlata_Pilon2, dbo.CalculStatPlata.PlataIPV As CalculStatPlata_PlataIPV, dbo.CalculStatPlata.Regie As CalculStatPlata_Regie, dbo.CalculStatPlata.RestPlata As CalculStatPlata_RestPlata, dbo.CalculStatPlata.Retineri As CalculStatPlata_Retineri, dbo.CalculStatPlata.SalariuIncadrare As CalculStatPlata_SalariuIncadrare, dbo.CalculStatPlata.SalariuNet As CalculStatPlata_SalariuNet, dbo.CalculStatPlata.SalariuRealizat As CalculStatPlata_SalariuRealizat, dbo.CalculStatPlata.ScutireOUG0417 As CalculStatPlata_ScutireOUG0417, dbo.CalculStatPlata.SporOreSupZL As CalculStatPlata_SporOreSupZL, dbo.CalculStatPlata.SporOreSupZN As CalculStatPlata_SporOreSupZN, dbo.CalculStatPlata.Sporuri As CalculStatPlata_Sporuri, dbo.CalculStatPlata.SporuriDetalii As CalculStatPlata_SporuriDetalii, dbo.CalculStatPlata.SporuriNete As CalculStatPlata_SporuriNete, dbo.CalculStatPlata.Tichete As CalculStatPlata_Tichete, dbo.CalculStatPlata.ValPlafon33Neimp As CalculStatPlata_ValPlafon33Neimp, dbo.CalculStatPlata.VarstaSub26 As CalculStatPlata_VarstaSub26, dbo.CalculStatPlata.VenitAsimAvantajeImp As CalculStatPlata_VenitAsimAvantajeImp, dbo.CalculStatPlata.VenitAsimAvantajeNEimp As CalculStatPlata_VenitAsimAvantajeNEimp, dbo.CalculStatPlata.VenitBazaCalcul As CalculStatPlata_VenitBazaCalcul, dbo.CalculStatPlata.VenitBazaCalculScutit As CalculStatPlata_VenitBazaCalculScutit, dbo.CalculStatPlata.VenitBrut As CalculStatPlata_VenitBrut, dbo.CalculStatPlata.VenitCO As CalculStatPlata_VenitCO, dbo.CalculStatPlata.VenitCP As CalculStatPlata_VenitCP, dbo.CalculStatPlata.VenitFaraTaxe As CalculStatPlata_VenitFaraTaxe, dbo.CalculStatPlata.VenitLSC As CalculStatPlata_VenitLSC, dbo.CalculStatPlata.VenitSTC As CalculStatPlata_VenitSTC, dbo.CalculStatPlata.VenitTotal As CalculStatPlata_VenitTotal, dbo.CalculStatPlata.VenitTotalRealizat As CalculStatPlata_VenitTotalRealizat, dbo.CalculStatPlata.VenitTotalRealizatSCutit As CalculStatPlata_VenitTotalRealizatSCutit, dbo.CalculStatPlata.ZileCM As CalculStatPlata_ZileCM, dbo.CalculStatPlata.ZileCMunca As CalculStatPlata_ZileCMunca, dbo.CalculStatPlata.ZileCO As CalculStatPlata_ZileCO, dbo.CalculStatPlata.ZileCP As CalculStatPlata_ZileCP, dbo.CalculStatPlata.ZileDetasareD1 As CalculStatPlata_ZileDetasareD1, dbo.CalculStatPlata.ZileDetasareD2 As CalculStatPlata_ZileDetasareD2, dbo.CalculStatPlata.aCAS As CalculStatPlata_aCAS, dbo.CalculStatPlata.aCASS As CalculStatPlata_aCASS, dbo.CalculStatPlata.aCASScm As CalculStatPlata_aCASScm, dbo.CalculStatPlata.aCASSlsc As CalculStatPlata_aCASSlsc, dbo.CalculStatPlata.aCASSscutit As CalculStatPlata_aCASSscutit, dbo.CalculStatPlata.aCASSstc As CalculStatPlata_aCASSstc, dbo.CalculStatPlata.aCAScm As CalculStatPlata_aCAScm, dbo.CalculStatPlata.aCAScons As CalculStatPlata_aCAScons, dbo.CalculStatPlata.aCASlsc As CalculStatPlata_aCASlsc, dbo.CalculStatPlata.aCASstc As CalculStatPlata_aCASstc, dbo.CalculStatPlata.aSOMAJ As CalculStatPlata_aSOMAJ, dbo.CalculStatPlata.aSOMAJcm As CalculStatPlata_aSOMAJcm, dbo.CalculStatPlata.codTipAsigurat As CalculStatPlata_codTipAsigurat, dbo.CalculStatPlata.sCAM As CalculStatPlata_sCAM, dbo.CalculStatPlata.sCAS As CalculStatPlata_sCAS, dbo.CalculStatPlata.sCASS As CalculStatPlata_sCASS, dbo.CalculStatPlata.sCASScm As CalculStatPlata_sCASScm, dbo.CalculStatPlata.sCAScm As CalculStatPlata_sCAScm, dbo.CalculStatPlata.sCCIASS As CalculStatPlata_sCCIASS, dbo.CalculStatPlata.sCCIASScm As CalculStatPlata_sCCIASScm, dbo.CalculStatPlata.sCFAMBP As CalculStatPlata_sCFAMBP, dbo.CalculStatPlata.sCFAMBPcm As CalculStatPlata_sCFAMBPcm, dbo.CalculStatPlata.sCFGCS As CalculStatPlata_sCFGCS, dbo.CalculStatPlata.sCFGCScm As CalculStatPlata_sCFGCScm, dbo.CalculStatPlata.sSOMAJ As CalculStatPlata_sSOMAJ, dbo.CalculStatPlata.sSOMAJcm As CalculStatPlata_sSOMAJcm FROM dbo.CalculStatPlata', 'CalculStatPlata.Id'),
 (148261, 'IPV pe societati', 'Select dbo.IPV.Id As IPV_Id, dbo.IPV.IdSocietate As IPV_IdSocietate, dbo.IPV.IdStatPlata As IPV_IdStatPlata, dbo.IPV.IPV As IPV_IPV, dbo.IPV.CT As IPV_CT, dbo.IPV.VL As IPV_VL, dbo.IPV.IPVlsc As IPV_IPVlsc, dbo.IPV.IPVscutit As IPV_IPVscutit, dbo.IPV.IPVstc As IPV_IPVstc, dbo.Societati.CIF As Societati_CIF, dbo.Societati.Denumire As Societati_Denumire, dbo.Societati.IdObiectTipuri As Societati_IdObiectTipuri FROM dbo.IPV INNER JOIN dbo.Societati ON dbo.Societati.Id = dbo.IPV.IdSocietate', 'IPV.Id')
    ON CONFLICT (Id) DO NOTHING;


-- Three employees of the sample statements, with base contracts (clause 61) from 2019 to February 2025.
INSERT INTO Salariat (Id, IdSocietate, Nume, Prenume, Denumire, CNP, DataNasterii, Adresa, ContBancar, PlataVirament, idCasaAS, idStare, studiiSup) VALUES
 (12001, 1, 'Vasilescu', 'Ion', 'Vasilescu Ion', '1800101400041', '1980-01-01', 'Bucuresti', '', false, 12001, 1, false),
 (12002, 1, 'Georgescu', 'Ana', 'Georgescu Ana', '2870505400052', '1987-05-05', 'Bucuresti', '', false, 12001, 1, false),
 (12003, 1, 'Marin', 'Dan', 'Marin Dan', '1950909400063', '1995-09-09', 'Bucuresti', '', false, 12001, 1, false);
INSERT INTO ContractM (Id, IdSalariat, Denumire, DataIni, DataFinal, SalTarifar, IdTipClauzaCM, IdFunctie, idDepartament, IdFormaCM, idConditiiMunca, IdTipAsigurat, NormaOre, Handicap, Pensionar, Pilon2, PlatesteIPV, Regie, ScutireOUG0417, TicheteNr, TicheteVal, ZileCO, Avans, FunctiaDeBaza) VALUES
 (12001, 12001, 'CIM 12001/2019', '2019-01-01', '2025-02-28', 6000, 61, 1, 1, 1, 1, 1, 8, false, false, true, true, false, false, 0, 0, 21, 0, true),
 (12002, 12002, 'CIM 12002/2019', '2019-01-01', '2025-02-28', 4800, 61, 1, 1, 1, 1, 1, 8, false, false, true, true, false, false, 0, 0, 21, 0, false),
 (12003, 12003, 'CIM 12003/2019', '2019-01-01', '2025-02-28', 4050, 61, 1, 1, 1, 1, 1, 4, false, false, true, true, false, false, 0, 0, 21, 0, true);
-- A dependant of the first employee who is co-insured (spouse), a child of the second.
INSERT INTO SalariatPersoaneIntretinere (Id, IdSalariat, Nume, Denumire, IdSalTipPersIntr, coasigurat, CNP, DataStart, DataStop, DeducereCopilElev) VALUES
 (12001, 12001, 'Vasilescu', 'Vasilescu Maria', 7, true, '2820202400074', '2019-01-01', NULL, false),
 (12002, 12002, 'Georgescu', 'Georgescu Mihai', 9, false, '5150303400085', '2019-01-01', NULL, true);

-- One computed pay statement per D112 period class (3 employees each), as the payroll writes them.
INSERT INTO StatePlata (Id, Denumire, DataStat, LunaStatPlata, ZileLuna, Editabil, IdAvans, Constructii, VenitTotal, VenitTotalRealizat, aCAS, aCASS, IPV, sCAM, BazaCAM, NrSalariati, NrPensionari, TotalVenitConditiiMunca, NrCazuriTipCM, NrZileTipCMs, NrZileTipCMf, IndTipCMs, IndTipCMf) VALUES
 (12001, 'Stat 2020-03', '2020-03-01', '2020-03', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12002, 'Stat 2020-11', '2020-11-01', '2020-11', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12003, 'Stat 2021-03', '2021-03-01', '2021-03', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12004, 'Stat 2022-07', '2022-07-01', '2022-07', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12005, 'Stat 2022-10', '2022-10-01', '2022-10', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12006, 'Stat 2023-03', '2023-03-01', '2023-03', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12007, 'Stat 2023-11', '2023-11-01', '2023-11', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12008, 'Stat 2024-02', '2024-02-01', '2024-02', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12009, 'Stat 2024-05', '2024-05-01', '2024-05', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0'),
 (12010, 'Stat 2025-02', '2025-02-01', '2025-02', 31, false, 0, false, 14564, 14564, 3640, 1456, 857, 328, 14564, 3, 0, '14564 0 0 0', '1 0 0 0 0 0 0 0', '2 0 0 0 0 0 0 0', '3 0 0 0 0 0 0 0', '343 0 0 0 0 0 0 0', '514 0 0 0 0 0 0 0');
INSERT INTO CalculStatPlata (Id, IdStatPlata, IdSalariat, IdCMunca, Denumire, Functia, FunctiaDeBaza, PlataIPV, NormaOre, OreRealizate, OreSupZL, OreSupZN, SalariuIncadrare, SalariuRealizat, VenitBrut, VenitTotal, VenitTotalRealizat, VenitBazaCalcul, VenitBazaCalculScutit, VenitTotalRealizatScutit, aCAS, aCASS, aSOMAJ, IPV, SalariuNet, Deduceri, DeducereSuplimentara, PersoaneIntretinere, CopiiEleviIntretinere, Tichete, ZileCM, NrZileS, IndF, IndS, BazaCAScm, NrZileF, NrZileCCC, NrZileCFS, NrZileLSC, NrZileSTC, ZileDetasareD1, ZileDetasareD2, ZileCO, VenitFaraTaxe, ZileCMunca, sCAM, codTipAsigurat, Pensionar, Pilon2, ScutireOUG0417, VarstaSub26, AsigScutConstr) VALUES
 (12001, 12001, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12002, 12001, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12003, 12001, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12004, 12002, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12005, 12002, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12006, 12002, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12007, 12003, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12008, 12003, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12009, 12003, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12010, 12004, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12011, 12004, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12012, 12004, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12013, 12005, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12014, 12005, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12015, 12005, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12016, 12006, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12017, 12006, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12018, 12006, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12019, 12007, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12020, 12007, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12021, 12007, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12022, 12008, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12023, 12008, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12024, 12008, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12025, 12009, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12026, 12009, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12027, 12009, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false),
 (12028, 12010, 12001, 12001, 'Vasilescu Ion', 'Operator', true, 0, 8, 168, 0, 0, 6000, 6000, 6000, 6000, 6000, 6000, 0, 0, 1500, 600, 0, 360, 3540, 300, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 135, 'AB 1', false, false, false, false, false),
 (12029, 12010, 12002, 12002, 'Georgescu Ana', 'Operator', false, 0, 8, 128, 0, 0, 4800, 3657, 4514, 4514, 4514, 4514, 0, 0, 1128, 451, 0, 264, 2671, 300, 0, 0, 1, 0, 5, 5, 514, 343, 4514, 0, 0, 0, 0, 0, 0, 0, 0, 0, 16, 102, 'AB 1', false, false, false, false, false),
 (12030, 12010, 12003, 12003, 'Marin Dan', 'Operator', true, 0, 4, 84, 0, 0, 4050, 4050, 4050, 4050, 4050, 4050, 0, 0, 1012, 405, 0, 233, 2400, 300, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 21, 91, 'AB 1', false, false, false, false, false);
INSERT INTO IPV (Id, IdSocietate, IdStatPlata, IPV, CT, VL, IPVlsc, IPVscutit, IPVstc) VALUES
 (12001, 1, 12001, 857, 0, 0, 0, 0, 0),
 (12002, 1, 12002, 857, 0, 0, 0, 0, 0),
 (12003, 1, 12003, 857, 0, 0, 0, 0, 0),
 (12004, 1, 12004, 857, 0, 0, 0, 0, 0),
 (12005, 1, 12005, 857, 0, 0, 0, 0, 0),
 (12006, 1, 12006, 857, 0, 0, 0, 0, 0),
 (12007, 1, 12007, 857, 0, 0, 0, 0, 0),
 (12008, 1, 12008, 857, 0, 0, 0, 0, 0),
 (12009, 1, 12009, 857, 0, 0, 0, 0, 0),
 (12010, 1, 12010, 857, 0, 0, 0, 0, 0);
INSERT INTO MatrixPontaj (Id, IdSalariat, IdStatPlata, Data, OreNorm, OreCM, OreCCC, OreCFS) VALUES
 (12001, 12001, 12001, '2020-03-01', 168, 0, 0, 0),
 (12002, 12002, 12001, '2020-03-01', 168, 40, 0, 0),
 (12003, 12003, 12001, '2020-03-01', 84, 0, 0, 0),
 (12004, 12001, 12002, '2020-11-01', 168, 0, 0, 0),
 (12005, 12002, 12002, '2020-11-01', 168, 40, 0, 0),
 (12006, 12003, 12002, '2020-11-01', 84, 0, 0, 0),
 (12007, 12001, 12003, '2021-03-01', 168, 0, 0, 0),
 (12008, 12002, 12003, '2021-03-01', 168, 40, 0, 0),
 (12009, 12003, 12003, '2021-03-01', 84, 0, 0, 0),
 (12010, 12001, 12004, '2022-07-01', 168, 0, 0, 0),
 (12011, 12002, 12004, '2022-07-01', 168, 40, 0, 0),
 (12012, 12003, 12004, '2022-07-01', 84, 0, 0, 0),
 (12013, 12001, 12005, '2022-10-01', 168, 0, 0, 0),
 (12014, 12002, 12005, '2022-10-01', 168, 40, 0, 0),
 (12015, 12003, 12005, '2022-10-01', 84, 0, 0, 0),
 (12016, 12001, 12006, '2023-03-01', 168, 0, 0, 0),
 (12017, 12002, 12006, '2023-03-01', 168, 40, 0, 0),
 (12018, 12003, 12006, '2023-03-01', 84, 0, 0, 0),
 (12019, 12001, 12007, '2023-11-01', 168, 0, 0, 0),
 (12020, 12002, 12007, '2023-11-01', 168, 40, 0, 0),
 (12021, 12003, 12007, '2023-11-01', 84, 0, 0, 0),
 (12022, 12001, 12008, '2024-02-01', 168, 0, 0, 0),
 (12023, 12002, 12008, '2024-02-01', 168, 40, 0, 0),
 (12024, 12003, 12008, '2024-02-01', 84, 0, 0, 0),
 (12025, 12001, 12009, '2024-05-01', 168, 0, 0, 0),
 (12026, 12002, 12009, '2024-05-01', 168, 40, 0, 0),
 (12027, 12003, 12009, '2024-05-01', 84, 0, 0, 0),
 (12028, 12001, 12010, '2025-02-01', 168, 0, 0, 0),
 (12029, 12002, 12010, '2025-02-01', 168, 40, 0, 0),
 (12030, 12003, 12010, '2025-02-01', 84, 0, 0, 0);
-- Medical leave of the second employee, 5-9 of the month (from 2023 on).
INSERT INTO ConcediiMedicale (Id, IdSalariat, Serie, Numar, DataEmitere, DataStart, DataStop, NumarZile, IdTipConcediuMedical, IdBoala, IdEmitent, IdCertificatInitial, Initial, CodDoi, IndF, IndS, NrZileF, NrZileS, VenitBaza, VenitMediu, ZileBaza, Valid, PrimaZiCM) VALUES
 (12051, 12002, 'CCMAI', '1005', '2023-03-05', '2023-03-05', '2023-03-09', 5, 1, 1, 1, NULL, true, '2', 514, 343, 2, 3, 28800, 228.57, 126, 1, '2023-03-05'),
 (12061, 12002, 'CCMAI', '1006', '2023-11-05', '2023-11-05', '2023-11-09', 5, 1, 1, 1, NULL, true, '2', 514, 343, 2, 3, 28800, 228.57, 126, 1, '2023-11-05'),
 (12071, 12002, 'CCMAI', '1007', '2024-02-05', '2024-02-05', '2024-02-09', 5, 1, 1, 1, NULL, true, '2', 514, 343, 2, 3, 28800, 228.57, 126, 1, '2024-02-05'),
 (12081, 12002, 'CCMAI', '1008', '2024-05-05', '2024-05-05', '2024-05-09', 5, 1, 1, 1, NULL, true, '2', 514, 343, 2, 3, 28800, 228.57, 126, 1, '2024-05-05'),
 (12091, 12002, 'CCMAI', '1009', '2025-02-05', '2025-02-05', '2025-02-09', 5, 1, 1, 1, NULL, true, '2', 514, 343, 2, 3, 28800, 228.57, 126, 1, '2025-02-05');
-- The third employee was posted abroad (D1) on 6-10 May 2024: the D112 of May asks for the CUI of
-- the employer he was posted to.
UPDATE CalculStatPlata SET ZileDetasareD1 = 5 WHERE Id = 12027;
UPDATE MatrixPontaj SET OreDet = 20, z06 = 'D1', z07 = 'D1', z08 = 'D1', z09 = 'D1', z10 = 'D1' WHERE Id = 12027;
-- The D112 comparison's sections (one grid each, in Id order; the viewer takes Ids from 193 on):
-- the insured person's tables, which it filters by the employee chosen on its left.
INSERT INTO xD112Format (Id, IdX, denumire, tabel) VALUES
 (12193, '<asigurat>', 'Asigurat', 1),
 (12194, '<coAsigurati>', 'Coasigurați', 1),
 (12195, '<asiguratA>', 'Secțiunea A: asigurat cu contract de muncă, fără concedii', 1),
 (12196, '<asiguratB1>', 'Secțiunea B1: venituri și timp lucrat', 1),
 (12197, '<asiguratB2>', 'Secțiunea B2: șomaj', 1),
 (12198, '<asiguratB3>', 'Secțiunea B3: concedii și indemnizații', 1),
 (12199, '<asiguratB4>', 'Secțiunea B4: contribuții de asigurări sociale', 1),
 (12200, '<asiguratC>', 'Secțiunea C: venituri din alte activități', 1),
 (12201, '<asiguratD>', 'Secțiunea D: certificate de concediu medical', 1),
 (12202, '<asiguratE1>', 'Secțiunea E1: impozit pe venit', 1),
 (12203, '<asiguratE2>', 'Secțiunea E2', 1),
 (12204, '<asiguratE3>', 'Secțiunea E3: impozit pe venit (detaliu)', 1),
 (12205, '<asiguratA>A_1', 'Tip asigurat', 0),
 (12206, '<asigurat>numeAsig', 'Nume', 0),
 (12207, '<asigurat>prenAsig', 'Prenume', 0);
-- The comparison's employee list (icViewer_D112.icgAsigurat, query 2020) shows the name and the CNP.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth) VALUES
 ('icgAsigurat.2020.Salariat_Denumire', 'icgAsigurat', 2020, 'Salariat_Denumire', 'Salariat', 0, 50, '', 0, 'Verdana; 8pt', -16777216, -1, true, '0', false, false, false, false, 0, 0, 0, 0, ' -1', '', '', 160),
 ('icgAsigurat.2020.Salariat_CNP', 'icgAsigurat', 2020, 'Salariat_CNP', 'CNP', 0, 50, '', 0, 'Verdana; 8pt', -16777216, -1, true, '1', false, false, false, false, 0, 0, 0, 0, ' -1', '', '', 110)
    ON CONFLICT (Id) DO NOTHING;
-- Dividends paid last year (D205 is for the year before the current one, so the rows are dated
-- in it): one shareholder paid twice, another paid dividends and one other income.
INSERT INTO Dividende (Id, Data, cifR, den1, tipvenit1, baza1, imp1) VALUES
 (12001, make_date(extract(year FROM now())::int - 1, 5, 20), '1800101400041', 'Vasilescu Ion', '08', 10000, 800),
 (12002, make_date(extract(year FROM now())::int - 1, 11, 20), '1800101400041', 'Vasilescu Ion', '08', 5000, 400),
 (12003, make_date(extract(year FROM now())::int - 1, 5, 20), '2870505400052', 'Georgescu Ana', '08', 4000, 320),
 (12004, make_date(extract(year FROM now())::int - 1, 6, 30), '2870505400052', 'Georgescu Ana', '01', 1000, 100);
-- The D205 in the tree (the main window calls the node's method).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName, secondPan) VALUES
 (12001, 1, 12001, 1, 'Declaratia 205 (dividende)', 'Folder', 'Folder', 0, '', '', false, '#GenerareD205', NULL);
