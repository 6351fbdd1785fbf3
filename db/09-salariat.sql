-- The employee file (frmFisaSalariat) and the contract form (frmFisaContractM): the tables, queries,
-- grid columns and list rows their tabs read. Loaded after schema.sql and data.sql. Rows that another
-- file may also hold are added ON CONFLICT DO NOTHING.

-- Medical-leave types with their indemnity percentage (ConcediiMedicale.IdTipConcediuMedical).
CREATE TABLE xCMedTipuri (Id int PRIMARY KEY, Cod varchar(10), Denumire varchar(200), Valoare numeric(9,2));
INSERT INTO xCMedTipuri (Id, Cod, Denumire, Valoare) VALUES
 (1, '01', 'Boala obisnuita', 75),
 (5, '05', 'Boala infectocontagioasa din grupa A', 100),
 (6, '06', 'Urgenta medico-chirurgicala', 100),
 (8, '08', 'Sarcina si lehuzie', 85),
 (9, '09', 'Ingrijirea copilului bolnav', 85);

-- A contract's additional acts (frmFisaContractM, page "Acte aditionale").
CREATE TABLE oCMaa (Id int PRIMARY KEY, idContractM int, Numar varchar(50), Data timestamp(3),
    DataIni timestamp(3), SalTarifar numeric(18,2), Explicatii varchar(200));

-- Contract clauses (61 base contract, 62 additional act, 63 termination) are data.sql's _Tipuri rows.

INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (9002, 'TipuriCMedicale', 'Select dbo.xCMedTipuri.Id As xCMedTipuri_Id, dbo.xCMedTipuri.Cod As xCMedTipuri_Cod, dbo.xCMedTipuri.Denumire As xCMedTipuri_Denumire, dbo.xCMedTipuri.Valoare As xCMedTipuri_Valoare FROM dbo.xCMedTipuri', 'xCMedTipuri.Id'),
 (2006, 'ActeAditionale', 'Select dbo.oCMaa.Id As oCMaa_Id, dbo.oCMaa.idContractM As oCMaa_idContractM, dbo.oCMaa.Numar As oCMaa_Numar, dbo.oCMaa.Data As oCMaa_Data, dbo.oCMaa.DataIni As oCMaa_DataIni, dbo.oCMaa.SalTarifar As oCMaa_SalTarifar, dbo.oCMaa.Explicatii As oCMaa_Explicatii FROM dbo.oCMaa', 'oCMaa.Id'),
 (3947, 'PersoaneIntretinere', 'Select dbo.SalariatPersoaneIntretinere.Id As SalariatPersoaneIntretinere_Id, dbo.SalariatPersoaneIntretinere.IdSalariat As SalariatPersoaneIntretinere_IdSalariat, dbo.SalariatPersoaneIntretinere.Nume As SalariatPersoaneIntretinere_Nume, dbo.SalariatPersoaneIntretinere.CNP As SalariatPersoaneIntretinere_CNP, dbo.SalariatPersoaneIntretinere.DataStart As SalariatPersoaneIntretinere_DataStart, dbo.SalariatPersoaneIntretinere.DataStop As SalariatPersoaneIntretinere_DataStop, dbo.SalariatPersoaneIntretinere.DeducereCopilElev As SalariatPersoaneIntretinere_DeducereCopilElev FROM dbo.SalariatPersoaneIntretinere', 'SalariatPersoaneIntretinere.Id'),
 (9001, 'SalariatRetinereDatorii', 'Select dbo.SalariatRetinereDatorii.Id As SalariatRetinereDatorii_Id, dbo.SalariatRetinereDatorii.IdSalariat As SalariatRetinereDatorii_IdSalariat, dbo.SalariatRetinereDatorii.IdDatorie As SalariatRetinereDatorii_IdDatorie, dbo.SalariatRetinereDatorii.Data As SalariatRetinereDatorii_Data, dbo.SalariatRetinereDatorii.Valoare As SalariatRetinereDatorii_Valoare, dbo.SalariatRetinereDatorii.Explicatii As SalariatRetinereDatorii_Explicatii FROM dbo.SalariatRetinereDatorii', 'SalariatRetinereDatorii.Id'),
 (3977, 'AlteVenituri', 'Select dbo.SalAlteVenituri.Id As SalAlteVenituri_Id, dbo.SalAlteVenituri.IdSalariat As SalAlteVenituri_IdSalariat, dbo.SalAlteVenituri.IdTipVenit As SalAlteVenituri_IdTipVenit, dbo.SalAlteVenituri.IdTipVenitD112 As SalAlteVenituri_IdTipVenitD112, dbo.SalAlteVenituri.Luna As SalAlteVenituri_Luna, dbo.SalAlteVenituri.LunaFinal As SalAlteVenituri_LunaFinal, dbo.SalAlteVenituri.Valoare As SalAlteVenituri_Valoare, dbo.SalAlteVenituri.NrZile As SalAlteVenituri_NrZile, dbo.SalAlteVenituri.repetitiv As SalAlteVenituri_repetitiv, dbo.SalAlteVenituri.Proportional As SalAlteVenituri_Proportional, dbo.SalAlteVenituri.IdDatorie As SalAlteVenituri_IdDatorie, dbo.SalAlteVenituri.Explicatii As SalAlteVenituri_Explicatii FROM dbo.SalAlteVenituri', 'SalAlteVenituri.Id'),
 (4000, 'Diurna', 'Select dbo.SalDiurna.Id As SalDiurna_Id, dbo.SalDiurna.IdSalariat As SalDiurna_IdSalariat, dbo.SalDiurna.IdTip As SalDiurna_IdTip, dbo.SalDiurna.DataIni As SalDiurna_DataIni, dbo.SalDiurna.NrZile As SalDiurna_NrZile, dbo.SalDiurna.DataFin As SalDiurna_DataFin, dbo.SalDiurna.ValDiurna As SalDiurna_ValDiurna, dbo.SalDiurna.ValImp As SalDiurna_ValImp, dbo.SalDiurna.ValNeImp As SalDiurna_ValNeImp FROM dbo.SalDiurna', 'SalDiurna.Id'),
 (112833, 'Tichete', 'Select dbo.SalTichete.Id As SalTichete_Id, dbo.SalTichete.IdSalariat As SalTichete_IdSalariat, dbo.SalTichete.IdTip As SalTichete_IdTip, dbo.SalTichete.Luna As SalTichete_Luna, dbo.SalTichete.NrTichete As SalTichete_NrTichete, dbo.SalTichete.Valoare As SalTichete_Valoare FROM dbo.SalTichete', 'SalTichete.Id'),
 (82334, 'ConcediiOdihna', 'Select dbo.SalCO.Id As SalCO_Id, dbo.SalCO.IdSalariat As SalCO_IdSalariat, dbo.SalCO.idObiectTipuri As SalCO_idObiectTipuri, dbo.SalCO.DataIni As SalCO_DataIni, dbo.SalCO.DataFinal As SalCO_DataFinal, dbo.SalCO.nrZileCalen As SalCO_nrZileCalen, dbo.SalCO.nrZileLucr As SalCO_nrZileLucr, dbo.SalCO.Explicatii As SalCO_Explicatii FROM dbo.SalCO', 'SalCO.Id'),
 (145262, 'DrepturiCO', 'Select dbo.SalCoDrepturi.Id As SalCoDrepturi_Id, dbo.SalCoDrepturi.IdSalariat As SalCoDrepturi_IdSalariat, dbo.SalCoDrepturi.Anul As SalCoDrepturi_Anul, dbo.SalCoDrepturi.DrepturiNormate As SalCoDrepturi_DrepturiNormate, dbo.SalCoDrepturi.ReportAnAnterior As SalCoDrepturi_ReportAnAnterior, dbo.SalCoDrepturi.TotalDrNormat As SalCoDrepturi_TotalDrNormat, dbo.SalCoDrepturi.Efectuat As SalCoDrepturi_Efectuat, dbo.SalCoDrepturi.CFS As SalCoDrepturi_CFS, dbo.SalCoDrepturi.RestNormat As SalCoDrepturi_RestNormat, dbo.Salariat.Denumire As Salariat_Denumire FROM dbo.SalCoDrepturi INNER JOIN dbo.Salariat ON dbo.Salariat.Id = dbo.SalCoDrepturi.IdSalariat', 'SalCoDrepturi.Id'),
 (755552, 'AvansOcazional', 'Select dbo.SalAvansOcazional.Id As SalAvansOcazional_Id, dbo.SalAvansOcazional.IdSalariat As SalAvansOcazional_IdSalariat, dbo.SalAvansOcazional.IdTip As SalAvansOcazional_IdTip, dbo.SalAvansOcazional.Data As SalAvansOcazional_Data, dbo.SalAvansOcazional.Valoare As SalAvansOcazional_Valoare, dbo.SalAvansOcazional.Detalii As SalAvansOcazional_Detalii FROM dbo.SalAvansOcazional', 'SalAvansOcazional.Id'),
 (4063, 'IstoricVenituri', 'Select dbo.SalVenituriIstoric.Id As SalVenituriIstoric_Id, dbo.SalVenituriIstoric.IdSalariat As SalVenituriIstoric_IdSalariat, dbo.SalVenituriIstoric.Denumire As SalVenituriIstoric_Denumire, dbo.SalVenituriIstoric.Data As SalVenituriIstoric_Data, dbo.SalVenituriIstoric.NrZile As SalVenituriIstoric_NrZile, dbo.SalVenituriIstoric.SalTarifar As SalVenituriIstoric_SalTarifar, dbo.SalVenituriIstoric.MedTarifar As SalVenituriIstoric_MedTarifar, dbo.SalVenituriIstoric.VenitTotal As SalVenituriIstoric_VenitTotal, dbo.SalVenituriIstoric.VenitExtern As SalVenituriIstoric_VenitExtern, dbo.SalVenituriIstoric.MediVenit As SalVenituriIstoric_MediVenit FROM dbo.SalVenituriIstoric', 'SalVenituriIstoric.Id'),
 (132925, 'IstoricPontaj', 'Select dbo.MatrixPontaj.Id As MatrixPontaj_Id, dbo.MatrixPontaj.IdSalariat As MatrixPontaj_IdSalariat, dbo.MatrixPontaj.IdStatPlata As MatrixPontaj_IdStatPlata, dbo.MatrixPontaj.Data As MatrixPontaj_Data, dbo.MatrixPontaj.Nume As MatrixPontaj_Nume, dbo.MatrixPontaj.NormaOre As MatrixPontaj_NormaOre, dbo.MatrixPontaj.OreNorm As MatrixPontaj_OreNorm, dbo.MatrixPontaj.OrePont As MatrixPontaj_OrePont, dbo.MatrixPontaj.OreCO As MatrixPontaj_OreCO, dbo.MatrixPontaj.OreCM As MatrixPontaj_OreCM, dbo.Salariat.CNP As Salariati_CNP FROM dbo.MatrixPontaj INNER JOIN dbo.Salariat ON dbo.Salariat.Id = dbo.MatrixPontaj.IdSalariat', 'MatrixPontaj.Id')
ON CONFLICT (Id) DO NOTHING;


-- The columns of these grids and record editors, shown in query order (a column the program meets
-- first is hidden until someone shows it). Id = <control>.<query>.<column>, as the program looks it up.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], split_part(c.m[1], '_', 2), 0,
    CASE WHEN g.grid = 'iciFisa' THEN 130 ELSE 50 END, '', 0, 'Verdana; 8pt', -16777216, -1, true,
    -- a grid's column index; a record editor's field "x y" in pixels, 18 fields a column
    CASE WHEN g.grid = 'iciFisa' THEN ((c.n - 1) / 18 * 360) || ' ' || ((c.n - 1) % 18 * 26)
         ELSE (c.n - 1)::text END, false, false, false,
    false, 0, 0, 0, 0, ' -1', '', '', CASE WHEN g.grid = 'iciFisa' THEN 200 ELSE 100 END
FROM (VALUES ('icgMain', 2020), ('icgMain', 2005), ('icgMain', 4054), ('iciFisa', 2020), ('iciFisa', 2005),
             ('icgCMunca', 2005), ('IcgPersoaneIntretinere', 3947), ('isgRetinere', 9001), ('IcgVenSup', 3977),
             ('icgDiurna', 4000), ('icgTichete', 112833), ('IcgCMedicale', 4054), ('IcgVenit6', 4063),
             ('IcgIstoricPontaj', 132925), ('icgCO', 82334), ('icgCoDrepturi', 145262),
             ('icgAvansOcazional', 755552), ('icgCMaa', 2006), ('icgLista', 9002)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;
-- A certificate's type is picked from the list of types (double click on the cell while editing),
-- which also brings the type's percentage into the row, so the save computes its indemnity.
UPDATE _FieldProp SET cmModImput = 3, cmCodImput = '9002',
    cmStrImput = 'uConcediiMedicale_IdTipConcediuMedical=xCMedTipuri_Id;dxCMedTipuri_Valoare=xCMedTipuri_Valoare'
WHERE Id = 'IcgCMedicale.4054.ConcediiMedicale_IdTipConcediuMedical';

-- The employees' reports (frmFastReport) read the company, the employee with the contract and these
-- tables through the view below.
CREATE VIEW SalariatFisa AS
    SELECT s.Id AS IdSalariat, s.Denumire, s.CNP, s.DataNasterii, s.Adresa, c.Denumire AS Contract, c.DataIni,
           c.DataFinal, c.SalTarifar, c.NormaOre, c.ZileCO, d.Denumire AS Departament
    FROM Salariat s LEFT JOIN ContractM c ON c.IdSalariat = s.Id AND c.IdTipClauzaCM < 63
    LEFT JOIN Departamente d ON d.Id = c.idDepartament;

-- The employees' reports from the employees' list (frmMain.PrintRapoarte on the "Salariati" node's
-- toolbar); its picture a blank placeholder (a grey square).
INSERT INTO _NoduriBTN (Id, IdNod, Pozitie, tipItem, ico, MethodName, ToolTip, Aliniere) VALUES
 (9001, 4, 1, 1, 'Rapoarte', '#PrintRapoarte', 'Rapoarte salariati', 1);
INSERT INTO _Icons (Id, ico, icoimage) VALUES (9001, 'Rapoarte', decode('89504e470d0a1a0a0000000d49484452000000100000001008000000003a98a0bd0000000467414d410000b18f0bfc6105000000206348524d00007a26000080840000fa00000080e8000075300000ea6000003a98000017709cba513c00000002624b474400ff878fccbf0000000774494d4507ea0c0f122e13768350ff000000254944415418d3634c6040052c0cde28fcad2c0c0cac48fcdf0c4c683a86b2000bc35654010058bb033bc1f2337b0000002574455874646174653a63726561746500323032362d31322d31355431383a34363a31392b30303a3030b1b863030000002574455874646174653a6d6f6469667900323032362d31322d31355431383a34363a31392b30303a3030c0e5dbbf0000000049454e44ae426082', 'hex'));

-- The toolbars of the employee file's and the contract form's grids. A grid met for the first time
-- keeps what its controls show at that moment, and a page's grid is first met while the page is
-- still hidden (TabControl raises Selected before it shows the page), so every button would be
-- stored hidden; these rows are the grids' shipped look: the add/edit/delete/save/columns buttons.
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare)
SELECT 9100 + row_number() OVER (ORDER BY g.n, p.n) - 1, p.prop, g.grid, g.form, g.qid, p.val
FROM (VALUES (1, 'icgCMunca', 'frmFisaSalariat', 2005), (2, 'IcgPersoaneIntretinere', 'frmFisaSalariat', 3947),
             (3, 'isgRetinere', 'frmFisaSalariat', 9001), (4, 'IcgVenSup', 'frmFisaSalariat', 3977),
             (5, 'icgDiurna', 'frmFisaSalariat', 4000), (6, 'icgTichete', 'frmFisaSalariat', 112833),
             (7, 'IcgCMedicale', 'frmFisaSalariat', 4054), (8, 'IcgVenit6', 'frmFisaSalariat', 4063),
             (9, 'IcgIstoricPontaj', 'frmFisaSalariat', 132925), (10, 'icgCO', 'frmFisaSalariat', 82334),
             (11, 'icgCoDrepturi', 'frmFisaSalariat', 145262), (12, 'icgAvansOcazional', 'frmFisaSalariat', 755552),
             (13, 'icgCMaa', 'frmFisaContractM', 2006)) AS g(n, grid, form, qid)
CROSS JOIN (VALUES (1, 'ispSqlTop', '100'), (2, 'DenumireTabel', 'Denumirea Tabelului'), (3, 'isGridEditabil', 'True'),
             (4, 'BaraSusVizibil', 'True'), (5, 'btnAddVizibil', 'True'), (6, 'btnEditVizibil', 'True'),
             (7, 'btnDeleteVizibil', 'True'), (8, 'btnPrintVizibil', 'False'), (9, 'txtFindVizibil', 'False'),
             (10, 'btnShowColumnsVizibil', 'True'), (11, 'BaraJosVizibil', 'False'), (12, 'BaraJosCountVizibil', 'False'),
             (13, 'BaraJosSortVizibil', 'False'), (14, 'LabelButoaneVizibil', 'True'), (15, 'RowHeight', '25'),
             (16, 'BtnFiltruShow', 'True')) AS p(n, prop, val)
ON CONFLICT (Id) DO NOTHING;
