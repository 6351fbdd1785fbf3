-- The vessels module (crew planning): vessels and their categories, the categories' states and
-- crew posts, crew functions and the employees who hold them, the two Gantt charts' tables, and
-- the queries and tree nodes that reach frmConfigNave, frmNavePontaj and FrmNave.
-- Loaded after schema.sql and data.sql. Rows of the module's own tables keep Ids below 10000,
-- under the Ids that ist.GetNewId hands out (_IndexRows starts at 10000).

-- Vessel categories, their states (with the colour the chart draws them in) and crew posts.
CREATE TABLE navCatNav (Id int PRIMARY KEY, Denumire varchar(200));
CREATE TABLE navCatNavStari (Id int PRIMARY KEY, IdCatNav int, Denumire varchar(200), Simbol varchar(50),
    NrOrd int, Color int);
CREATE TABLE navCatNavPosturi (Id int PRIMARY KEY, IdCatNav int, Post varchar(200), NrOrdine int,
    IdFunctieNavigator int);
-- How many crew a post needs in a state (0 or none: the post is not manned in that state).
CREATE TABLE navLinkCatNavStareCatNavPost (Id int PRIMARY KEY, IdCatNavStare int, IdCatNavPost int, Valoare int);

-- Vessels, crew functions, the employees' functions, embarkations.
CREATE TABLE navNave (Id int PRIMARY KEY, Denumire varchar(200), IdCatNav int, NrInmatriculare varchar(50),
    PortInmatriculare varchar(100));
CREATE TABLE navxFunctiiNavigatori (Id int PRIMARY KEY, Denumire varchar(200), NrOrdine int);
CREATE TABLE navLinkSalariatiFunctii (Id int PRIMARY KEY, IdSalariat int, IdFunctie int);
CREATE TABLE navLinkNaveAngajati (Id int PRIMARY KEY, IdNava int, IdSalariat int, IdFunctie int,
    DataImbarcare timestamp(3), DataDebarcare timestamp(3));

-- The charts: the vessels' tree (a node per vessel, a sub node per post), their time items
-- (states and post intervals), the crew's time items, the state layouts, chart settings.
CREATE TABLE navGanttNaveNoduri (Id int PRIMARY KEY, IdParent int, Nivel int, Denumire varchar(200),
    IdCatNav int, IdCatNavPost int, IdFunctieNavigator int, NrOrdine int);
CREATE TABLE navGanttNaveTimeItems (Id int PRIMARY KEY, IdNod int, IdParentItem int, IdPredecesor int,
    IdSuccesor int, Denumire varchar(200), DataStart timestamp(3), DataStop timestamp(3), IdCatNavStare int,
    IdSalariat int);
CREATE TABLE navGanttNavigatoriTimeItems (Id int PRIMARY KEY, IdNod int, IdTipPontaj int, Denumire varchar(200),
    DataStart timestamp(3), DataStop timestamp(3));
CREATE TABLE navGanttNaveTimeItemsLayout (Id int PRIMARY KEY, IdCorespondent int, Style int, Color int);
CREATE TABLE navGanttProperty (Id int PRIMARY KEY, Denumire varchar(200), Valoare varchar(500));

-- A category of tugs with three states and three posts; the functions of its crew.
INSERT INTO navCatNav (Id, Denumire) VALUES (1, 'Remorcher');
INSERT INTO navxFunctiiNavigatori (Id, Denumire, NrOrdine) VALUES
 (1, 'Capitan', 1), (2, 'Mecanic', 2), (3, 'Marinar', 3);
INSERT INTO navCatNavStari (Id, IdCatNav, Denumire, Simbol, NrOrd, Color) VALUES
 (11, 1, 'In mars', 'M', 1, -16744448),
 (12, 1, 'In port', 'P', 2, -5383962),
 (13, 1, 'Reparatii', 'R', 3, -23296);
INSERT INTO navCatNavPosturi (Id, IdCatNav, Post, NrOrdine, IdFunctieNavigator) VALUES
 (21, 1, 'Comandant', 1, 1), (22, 1, 'Mecanic sef', 2, 2), (23, 1, 'Marinar', 3, 3);
INSERT INTO navLinkCatNavStareCatNavPost (Id, IdCatNavStare, IdCatNavPost, Valoare) VALUES
 (31, 11, 21, 1), (32, 11, 22, 1), (33, 11, 23, 2),
 (34, 12, 21, 1), (35, 12, 22, 0), (36, 12, 23, 1),
 (37, 13, 21, 0), (38, 13, 22, 1), (39, 13, 23, 0);
INSERT INTO navGanttNaveTimeItemsLayout (Id, IdCorespondent, Style, Color) VALUES
 (11, 11, 2, -16744448), (12, 12, 2, -5383962), (13, 13, 2, -23296);
INSERT INTO navNave (Id, Denumire, IdCatNav, NrInmatriculare, PortInmatriculare) VALUES
 (1, 'Delta 1', 1, 'GL-101', 'Galati');
INSERT INTO navLinkSalariatiFunctii (Id, IdSalariat, IdFunctie) VALUES (41, 1, 1), (42, 2, 2), (43, 3, 3);
INSERT INTO navLinkNaveAngajati (Id, IdNava, IdSalariat, IdFunctie, DataImbarcare, DataDebarcare) VALUES
 (51, 1, 1, 1, '2026-01-05', '2026-03-31'), (52, 1, 3, 3, '2026-01-05', NULL);

-- Queries of the module's grids (647249 and 647277 are the ids the code names; the others are
-- found by name).
INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (647249, 'navNave', 'Select dbo.navNave.Id As navNave_Id, dbo.navNave.Denumire As navNave_Denumire, dbo.navNave.IdCatNav As navNave_IdCatNav, dbo.navNave.NrInmatriculare As navNave_NrInmatriculare, dbo.navNave.PortInmatriculare As navNave_PortInmatriculare FROM dbo.navNave', 'navNave.Id'),
 (647277, 'navLinkNaveAngajati', 'Select dbo.navLinkNaveAngajati.Id As navLinkNaveAngajati_Id, dbo.navLinkNaveAngajati.IdNava As navLinkNaveAngajati_IdNava, dbo.navLinkNaveAngajati.IdSalariat As navLinkNaveAngajati_IdSalariat, dbo.navLinkNaveAngajati.IdFunctie As navLinkNaveAngajati_IdFunctie, dbo.navLinkNaveAngajati.DataImbarcare As navLinkNaveAngajati_DataImbarcare, dbo.navLinkNaveAngajati.DataDebarcare As navLinkNaveAngajati_DataDebarcare FROM dbo.navLinkNaveAngajati', 'navLinkNaveAngajati.Id'),
 (14010, 'navxFunctiiNavigatori', 'Select dbo.navxFunctiiNavigatori.Id As navxFunctiiNavigatori_Id, dbo.navxFunctiiNavigatori.Denumire As navxFunctiiNavigatori_Denumire, dbo.navxFunctiiNavigatori.NrOrdine As navxFunctiiNavigatori_NrOrdine FROM dbo.navxFunctiiNavigatori', 'navxFunctiiNavigatori.Id'),
 (14011, 'navLinkSalariatiFunctii', 'Select dbo.navLinkSalariatiFunctii.Id As navLinkSalariatiFunctii_Id, dbo.navLinkSalariatiFunctii.IdSalariat As navLinkSalariatiFunctii_IdSalariat, dbo.navLinkSalariatiFunctii.IdFunctie As navLinkSalariatiFunctii_IdFunctie, dbo.Salariat.Denumire As Salariat_Denumire, dbo.navxFunctiiNavigatori.Denumire As navxFunctiiNavigatori_Denumire, dbo.navxFunctiiNavigatori.NrOrdine As navxFunctiiNavigatori_NrOrdine FROM dbo.navLinkSalariatiFunctii INNER JOIN dbo.Salariat ON dbo.Salariat.Id = dbo.navLinkSalariatiFunctii.IdSalariat INNER JOIN dbo.navxFunctiiNavigatori ON dbo.navxFunctiiNavigatori.Id = dbo.navLinkSalariatiFunctii.IdFunctie', 'navLinkSalariatiFunctii.Id'),
 (14012, 'navCatNav', 'Select dbo.navCatNav.Id As navCatNav_Id, dbo.navCatNav.Denumire As navCatNav_Denumire FROM dbo.navCatNav', 'navCatNav.Id'),
 (14013, 'navCatNavPosturi', 'Select dbo.navCatNavPosturi.Id As navCatNavPosturi_Id, dbo.navCatNavPosturi.IdCatNav As navCatNavPosturi_IdCatNav, dbo.navCatNavPosturi.Post As navCatNavPosturi_Post, dbo.navCatNavPosturi.NrOrdine As navCatNavPosturi_NrOrdine, dbo.navCatNavPosturi.IdFunctieNavigator As navCatNavPosturi_IdFunctieNavigator FROM dbo.navCatNavPosturi', 'navCatNavPosturi.Id'),
 (14014, 'navCatNavStari', 'Select dbo.navCatNavStari.Id As navCatNavStari_Id, dbo.navCatNavStari.IdCatNav As navCatNavStari_IdCatNav, dbo.navCatNavStari.Denumire As navCatNavStari_Denumire, dbo.navCatNavStari.Simbol As navCatNavStari_Simbol, dbo.navCatNavStari.NrOrd As navCatNavStari_NrOrd, dbo.navCatNavStari.Color As navCatNavStari_Color FROM dbo.navCatNavStari', 'navCatNavStari.Id');

-- The tree: a folder with the vessels grid (a double click opens the vessel file), the crew
-- functions and who holds them, the configuration and the crew chart.
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) VALUES
 (14000, 1, 14, 1, 'Nave', 'Folder', 'Folder', 0, '', '', true, ''),
 (14001, 14000, 0, 2, 'Nave', 'Folder', 'Folder', 647249, '', '', false, ''),
 (14002, 14000, 1, 2, 'Functii navigatori', 'Folder', 'Folder', 14010, '', '', false, ''),
 (14003, 14000, 2, 2, 'Navigatori pe functii', 'Folder', 'Folder', 14011, '', '', false, ''),
 (14004, 14000, 3, 2, 'Configurare nave', 'Folder', 'Folder', 0, '', '', false, '#ConfigurareNave'),
 (14005, 14000, 4, 2, 'Grafic nave', 'Folder', 'Folder', 0, '', '', false, '#Gantt');

-- Column settings of the module's grids and of the vessel file's fields, shown in query order
-- (a column the program meets first is hidden until someone shows it). Id = <grid>.<query>.<column>
-- as the program looks it up; the vessel file's fields (iciFisa) are placed one under another.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], regexp_replace(c.m[1], '^[^_]+_', ''),
    CASE WHEN g.grid = 'iciFisa' THEN 1 ELSE 0 END, CASE WHEN g.grid = 'iciFisa' THEN 100 ELSE 50 END, '', 0,
    'Verdana; 8pt', -16777216, -1, g.grid = 'iciFisa' OR c.m[1] NOT LIKE '%\_Id' ESCAPE '\',
    CASE WHEN g.grid = 'iciFisa' THEN '0 ' || ((c.n - 1) * 26) ELSE (c.n - 1)::text END,
    false, false, false, false, 0, 0, 0, 0, ' -1', '', '', CASE WHEN g.grid = 'iciFisa' THEN 350 ELSE 100 END
FROM (VALUES ('icgMain', 647249), ('icgMain', 14010), ('icgMain', 14011), ('icgNaveCat', 14012),
    ('icgEchipaj', 14013), ('icgStari', 14014), ('GridEchipaj', 647277), ('iciFisa', 647249)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;
-- The crew matrix of frmConfigNave: one count column per state of the category (named by the
-- state's Id) on the posts grid.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT 'icgEchipaj.14013.' || s.Id, 'icgEchipaj', 14013, s.Id::text, s.Simbol, 0, 50, 'N0', 0, 'Verdana; 8pt',
    -16777216, -1, true, (10 + s.NrOrd)::text, false, false, false, false, 0, 0, 0, 0, ' -1', '', '', 60
FROM navCatNavStari s;
-- The vessel file's crew grid (Echipaj page) shows its top bar with its add/edit/delete buttons (a grid
-- met first on a page not shown yet would store them hidden).
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare) VALUES
 (14000, 'BaraSusVizibil', 'GridEchipaj', 'FrmNave', 647277, 'True'),
 (14001, 'btnAddVizibil', 'GridEchipaj', 'FrmNave', 647277, 'True'),
 (14002, 'btnEditVizibil', 'GridEchipaj', 'FrmNave', 647277, 'True'),
 (14003, 'btnDeleteVizibil', 'GridEchipaj', 'FrmNave', 647277, 'True');
