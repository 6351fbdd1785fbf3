-- Options, database administration and the implementation-mode jobs: the queries of the
-- options window (users, roles, rights, states, processes, options, annex lists), the lists that
-- the node and query editors pick from, the query that lists a folder's nodes, and a few annex lists to try the jobs on.
-- Ids of rows in shared tables: 15000-15999, except the ids the code names (queries 4, 5,
-- 148549, 150381, 150382, 150746, 500531, 501250, 501251; query 0 is data.sql's, the concepts'
-- and states' queries 500529/500530 are db/11-sigrid.sql's).

INSERT INTO _Interogari (Id, Denumire, Valoare, PK, IdTip) VALUES
 (4, 'Interogari', 'Select dbo._Interogari.Id As _Interogari_Id, dbo._Interogari.Denumire As _Interogari_Denumire, dbo._Interogari.IdTip As _Interogari_IdTip, dbo._Interogari.TipCompanie As _Interogari_TipCompanie FROM dbo._Interogari', '_Interogari.Id', NULL),
 (5, 'FieldProp', 'Select dbo._FieldProp.Id As _FieldProp_Id, dbo._FieldProp.ParentName As _FieldProp_ParentName, dbo._FieldProp.IdInterogare As _FieldProp_IdInterogare, dbo._FieldProp.colName As _FieldProp_colName, dbo._FieldProp.asLabelText As _FieldProp_asLabelText, dbo._FieldProp.asVizibil As _FieldProp_asVizibil, dbo._FieldProp.asPozitie As _FieldProp_asPozitie FROM dbo._FieldProp', '_FieldProp.Id', NULL),
 (148549, 'Users', 'Select dbo.Users.Id As Users_Id, dbo.Users.username As Users_username, dbo.Users.pass As Users_pass, dbo.Users.NumePrenume As Users_NumePrenume, dbo.Users.IdRol As Users_IdRol, dbo.Users.activ As Users_activ FROM dbo.Users', 'Users.Id', NULL),
 (150381, 'UserRol', 'Select dbo.UserRol.Id As UserRol_Id, dbo.UserRol.Denumire As UserRol_Denumire FROM dbo.UserRol', 'UserRol.Id', NULL),
 (150382, 'UserRolKey', 'Select dbo.UserRolKey.Id As UserRolKey_Id, dbo.UserRolKey.IdRol As UserRolKey_IdRol, dbo.UserRolKey.IdScop As UserRolKey_IdScop, dbo.UserRolKey.UserView As UserRolKey_UserView, dbo.UserRolKey.UserAdd As UserRolKey_UserAdd, dbo.UserRolKey.UserUp As UserRolKey_UserUp, dbo.UserRolKey.UserDel As UserRolKey_UserDel FROM dbo.UserRolKey', 'UserRolKey.Id', NULL),
 (150746, 'OpApp', 'Select dbo._OpApp.Id As _OpApp_Id, dbo._OpApp.Valoare As _OpApp_Valoare, dbo._OpApp.Explicatii As _OpApp_Explicatii, dbo._OpApp.Visible As _OpApp_Visible FROM dbo._OpApp', '_OpApp.Id', NULL),
 (500531, 'ProceseConcepte', 'Select dbo._Procese.Id As _Procese_Id, dbo._Procese.Denumire As _Procese_Denumire, dbo._Procese.IdConcept As _Procese_IdConcept, dbo._Procese.IdStareFinal As _Procese_IdStareFinal, dbo._Procese.MethodName As _Procese_MethodName, dbo._Procese.ico As _Procese_ico FROM dbo._Procese', '_Procese.Id', NULL),
 (501250, 'ListaIcons', 'Select dbo._Icons.Id As _Icons_Id, dbo._Icons.ico As _Icons_Ico FROM dbo._Icons', '_Icons.Id', NULL),
 (501251, 'ListaAcces', 'Select dbo.UserRol.Id As UserRol_Id, dbo.UserRol.Denumire As UserRol_Denumire FROM dbo.UserRol', 'UserRol.Id', NULL),
 -- Annex lists (IdTip 32) shown in the options window's "Liste" page.
 (15000, 'Tipuri', 'Select dbo._Tipuri.Id As _Tipuri_Id, dbo._Tipuri.Obiect As _Tipuri_Obiect, dbo._Tipuri.Tip As _Tipuri_Tip, dbo._Tipuri.Denumire As _Tipuri_Denumire, dbo._Tipuri.Pozitie As _Tipuri_Pozitie FROM dbo._Tipuri', '_Tipuri.Id', 32),
 (15001, 'Departamente', 'Select dbo.Departamente.Id As Departamente_Id, dbo.Departamente.Denumire As Departamente_Denumire, dbo.Departamente.Grup As Departamente_Grup FROM dbo.Departamente', 'Departamente.Id', 32),
 -- A list of types written by hand, its name column without an alias.
 (15002, 'Tipuri pe scurt', 'Select dbo._Tipuri.Id As _Tipuri_Id, dbo._Tipuri.Denumire FROM dbo._Tipuri', '_Tipuri.Id', NULL)
ON CONFLICT (Id) DO NOTHING;

INSERT INTO _Tipuri (Id, Obiect, Tip, Denumire, Pozitie) VALUES (15000, 'Interogari', 'Liste', 'Liste anexe', 32);
INSERT INTO _Procese (Id, Denumire, IdConcept, IdStareFinal, MethodName, ico) VALUES
 (15000, 'Inchidere document', 1, 5, '', 'Folder');

-- Blank placeholder images for the buttons and pictures of the options window, the query
-- builder and the node editor (a 16x16 transparent PNG).
INSERT INTO _Icons (Id, ico, icoimage) VALUES
 (15000, 'refresh.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15001, 'down.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15002, 'sigla.jpg', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15003, 'BO-in.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15004, 'BO-out.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15005, 'CkBoxDa.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15006, 'CkBoxNU.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15007, '32 Folder.png', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15008, 'add.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex')),
 (15009, 'emptyBTN.ico', decode('89504e470d0a1a0a0000000d49484452000000100000001008060000001ff3ff610000001249444154789c63601805a360148c020800000410000155375ad00000000049454e44ae426082', 'hex'));

-- The columns of the options window's grids, the query builder's lists, the node editor's pickers
-- (icgLista) and the SIGRID lists of the main window (db/11-sigrid.sql), shown in query order (a column the program meets first is hidden until someone shows it);
-- keys and the password stay hidden. The query builder's name dialog (iciReden) places its fields one
-- under another; the name is mandatory.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], regexp_replace(c.m[1], '^_?[^_]+_', ''), 0,
    CASE WHEN g.grid = 'iciReden' THEN 100 ELSE 50 END, '', 0,
    'Verdana; 8pt', -16777216, -1, (c.m[1] NOT LIKE '%\_Id' ESCAPE '\' OR g.grid LIKE 'icg%Builder' OR g.grid = 'icgPreview') AND c.m[1] <> 'Users_pass',
    CASE WHEN g.grid = 'iciReden' THEN '0 ' || ((c.n - 1) * 26) ELSE (c.n - 1)::text END,
    false, false, false, g.grid = 'iciReden' AND c.m[1] = '_Interogari_Denumire', 0, 0, 0, 0, ' -1', '', '', CASE WHEN g.grid = 'iciReden' THEN 350 ELSE 100 END
FROM (VALUES ('icgUsers', 148549), ('icgRol', 150381), ('IcgRolKey', 150382), ('icgConcepte', 500529),
    ('icgStari', 500530), ('icgProcese', 500531), ('icgRolKeyProces', 3), ('icgOpApp', 150746),
    ('icgListeAnexe', 4), ('icgListaAnexa', 15000), ('icgListaAnexa', 15001), ('icgImagini', 6),
    ('icgSocietate', 4194), ('icgSQLBuilder', 4), ('icgPreview', 5), ('icgLista', 4), ('icgLista', 501250),
    ('icgLista', 501251), ('iciReden', 4), ('icgMain', 11001), ('icgMain', 11002), ('icgMain', 11003),
    ('icgMain', 509364)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;
-- The rights grid of the Rol page shows its top bar, which holds the button that gives the selected role
-- its keys, with its add/edit/delete buttons (a grid met first on a page not shown yet would store them hidden).
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare) VALUES
 (15000, 'BaraSusVizibil', 'IcgRolKey', 'frmOpApp', 150382, 'True'),
 (15001, 'btnAddVizibil', 'IcgRolKey', 'frmOpApp', 150382, 'True'),
 (15002, 'btnEditVizibil', 'IcgRolKey', 'frmOpApp', 150382, 'True'),
 (15003, 'btnDeleteVizibil', 'IcgRolKey', 'frmOpApp', 150382, 'True');
