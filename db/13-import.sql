-- Import and export, documents and icons: the tables, queries, tree nodes and rows that
-- the import wizard (frmImportExport), the column-mapping import, the attached documents and the
-- document register reach. Rows in shared tables use ids 13000-13999, except those whose id the
-- code names (clause types 61/62, queries): those are added only where no other file added them.

-- Occupations (COR) and partners of the document register.
CREATE TABLE IF NOT EXISTS Parteneri (Id int PRIMARY KEY, Denumire varchar(200));

-- The imports look the contract clause types up by Tip (data.sql: 61 'Contract de Bază', 62 'Act
-- adițional'), and the employee concept with its Activ and Incetat states up by name (db/11-sigrid.sql).

-- Reference rows the REVISAL imports match: occupations by symbol or name, localities by SIRUTA
-- code or name, health-insurance houses by the county's first letters.
-- (Programator, 251201, is db/10-stat.sql's row 1.)
INSERT INTO xCOR (Id, Simbol, Denumire) VALUES
 (13002, '431101', 'Contabil'),
 (13003, '711204', 'Zidar')
ON CONFLICT (Id) DO NOTHING;
INSERT INTO xLocalitati (Id, Denumire, Judet, NumeleLocalitate) VALUES
 (13001, 'Cluj-Napoca', 'JUDETUL CLUJ', 'Cluj-Napoca'),
 (13002, 'Brasov', 'JUDETUL BRASOV', 'Brasov')
ON CONFLICT (Id) DO NOTHING;
INSERT INTO xCasaAS (Id, Simbol, Denumire) VALUES
 (13001, 'CJ', 'CLUJ'),
 (13002, 'BV', 'BRASOV'),
 (13003, 'BR', 'BRAILA')
ON CONFLICT (Id) DO NOTHING;

INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (3886, 'COR', 'Select dbo.xCOR.Id As xCOR_Id, dbo.xCOR.Simbol As xCOR_Simbol, dbo.xCOR.Denumire As xCOR_Denumire FROM dbo.xCOR', 'xCOR.Id'),
 (4199, 'CAEN', 'Select dbo.xCAENTR.Id As xCAEN_Id, dbo.xCAENTR.Cod As xCAEN_Simbol, dbo.xCAENTR.Denumire As xCAEN_Denumire FROM dbo.xCAENTR', 'xCAENTR.Id'),
 (649856, 'Documente', 'Select dbo.Documente.Id As Documente_Id, dbo.Documente.Denumire As Documente_Denumire, dbo.Documente.DataDoc As Documente_DataDoc, dbo.Documente.idStare As Documente_idStare, dbo.Documente.Scadent As Documente_Scadent, dbo.Documente.ZileScadent As Documente_ZileScadent, dbo.Documente.IdPartener As Documente_IdPartener, dbo.Documente.IdDepartament As Documente_IdDepartament, dbo._Stari.Pozitie As _Stari_Pozitie, dbo._Stari.Denumire As _Stari_Denumire, dbo._Icons.icoimage As _Stari_icoimage FROM dbo.Documente LEFT OUTER JOIN dbo._Stari ON dbo._Stari.Id = dbo.Documente.idStare LEFT OUTER JOIN dbo._Icons ON dbo._Icons.ico = dbo._Stari.ico', 'Documente.Id'),
 (649984, 'DocAtasate', 'Select dbo.DocAtasate.Id As DocAtasate_Id, dbo.DocAtasate.codDoc As DocAtasate_codDoc, dbo.DocAtasate.FileName As DocAtasate_FileName, dbo.DocAtasate.Data As DocAtasate_Data FROM dbo.DocAtasate', 'DocAtasate.Id')
ON CONFLICT (Id) DO NOTHING;

-- The document register with its attachments below, the column-mapping import and the register's
-- re-import (implementation user only).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName, secondPan) VALUES
 (13001, 1, 13001, 1, 'Documente', 'Folder', 'Folder', 649856, '', '', false, '', '649984;DocAtasate_codDoc = Documente.Id'),
 (13002, 1, 13002, 1, 'Import salariati din Excel', 'Folder', 'Folder', 0, '', '', false, '#ImportSalariatiXLS', NULL),
 (13003, 1, 13003, 1, 'Reimport registru documente', 'Folder', 'Folder', 0, '', '', false, '#importTasks', NULL);
INSERT INTO _NoduriBTN (Id, IdNod, Pozitie, tipItem, ico, MethodName, ToolTip, Aliniere) VALUES
 (13001, 13001, 1, 1, 'Atasare', '#AddDoc', 'Atasare document', 1);
-- The attach button's picture: a blank placeholder (a grey square).
INSERT INTO _Icons (Id, ico, icoimage) VALUES (13001, 'Atasare', decode('89504e470d0a1a0a0000000d49484452000000100000001008000000003a98a0bd0000000467414d410000b18f0bfc6105000000206348524d00007a26000080840000fa00000080e8000075300000ea6000003a98000017709cba513c00000002624b474400ff878fccbf0000000774494d4507ea0c0f122e13768350ff000000254944415418d3634c6040052c0cde28fcad2c0c0cac48fcdf0c4c683a86b2000bc35654010058bb033bc1f2337b0000002574455874646174653a63726561746500323032362d31322d31355431383a34363a31392b30303a3030b1b863030000002574455874646174653a6d6f6469667900323032362d31322d31355431383a34363a31392b30303a3030c0e5dbbf0000000049454e44ae426082', 'hex'));

INSERT INTO Documente (Id, Denumire, DataDoc, idStare, Scadent, IdPartener, IdDepartament) VALUES
 (13001, 'Contract furnizare 12/2024', '2024-03-01', 1, '2026-12-31', NULL, 1),
 (13002, 'Factura 345', '2024-04-10', 1, '2026-06-30', NULL, 2);



-- The columns of the document grids (main grid, the attachments below it and in frmDocument), of
-- frmDocument's record editor and of frmOpApp's images, shown in query order. Id = <control>.<query>.<column>.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], split_part(ltrim(c.m[1], '_'), '_', 2), 0,
    CASE WHEN g.grid = 'iciFisa' THEN 130 ELSE 50 END, '', 0, 'Verdana; 8pt', -16777216, -1, true,
    CASE WHEN g.grid = 'iciFisa' THEN ((c.n - 1) / 18 * 360) || ' ' || ((c.n - 1) % 18 * 26)
         ELSE (c.n - 1)::text END, false, false, false,
    false, 0, 0, 0, 0, ' -1', '', '', CASE WHEN g.grid = 'iciFisa' THEN 200 ELSE 120 END
FROM (VALUES ('icgMain', 649856), ('iciFisa', 649856), ('icgSecondPan', 649984), ('icgDoc', 649984),
    ('icgImagini', 6)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;

-- frmOpApp's images grid shows its top bar, which holds the add-images button (the designer hides it).
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare) VALUES
 (13001, 'BaraSusVizibil', 'icgImagini', 'frmOpApp', 6, 'True');
