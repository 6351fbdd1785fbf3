-- The main window's panes and rights.
-- A node of the employees (query 2020, the three shipped ones) with the detail pane of the current
-- employee's contracts (query 2005) and a pivot of the employees per company and surname
-- (TabelPivot = function;pivot column;source column;splitter;colours;captions;fonts).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName, secondPan, TabelPivot) VALUES
 (8000, 1, 8000, 1, 'Salariati si contracte', 'Folder', 'Folder', 2020, 'Salariat_Id <= 3', '', false, '',
  '2005;ContractM_IdSalariat = Salariat.Id',
  'Count;Salariat.IdSocietate;Salariat.Nume;250;-1|-1|-1|-1;Societate|Dumitru|Ionescu|Popa;Verdana/8/0|Verdana/8/0|Verdana/8/0|Verdana/8/0');
-- Rights on the employees' grid (query 2020): the admin role everything (printing follows the
-- update right), the operator role only viewing.
INSERT INTO UserRolKey (Id, IdRol, IdScop, UserView, UserAdd, UserUp, UserDel) VALUES
 (8000, 1, 2020, 1, 1, 1, 1),
 (8001, 2, 2020, 1, 0, 0, 0);
-- The task grid's search box looks in the task's title and description.
UPDATE _FieldProp SET cmFind = true WHERE Id IN ('icgMain.503127.Taskuri_Task', 'icgMain.503127.Taskuri_Descriere');
-- The documents' states (concept 1): closing an open document, and reopening it, which only the
-- admin role may do and which refreshes the window (a method of the grid's form, no arguments).
-- A document is closed only with its due date filled in (its column is mandatory from state
-- position 2; this row comes before 13-import.sql's rows of the same grid).
INSERT INTO _Procese (Id, Denumire, IdConcept, IdStareIni, IdStareFinal, MethodName, ico) VALUES
 (8000, 'Inchidere', 1, 1, 5, '', 'Folder'),
 (8001, 'Redeschidere', 1, 5, 1, '#Refresh()', 'Folder');
INSERT INTO UserRolKeyProces (Id, IdRol, IdProces) VALUES (8000, 1, 8001);
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth, ispObligatoriuStare) VALUES
 ('icgMain.649856.Documente_Scadent', 'icgMain', 649856, 'Documente_Scadent', 'Scadent', 0, 50, '', 0,
  'Verdana; 8pt', -16777216, -1, true, '4', false, false, false, false, 0, 0, 0, 0, ' -1', '', '', 120, 2);

-- The register of documents numbered by series: a document type (obTip) names its series in Serii,
-- whose counter is a row of SeriiSiruri (Valoare = the next number to give, Data = the last date
-- given, Gap = the numbers kept free on each day skipped).
CREATE TABLE Registratura (Id int PRIMARY KEY, Denumire varchar(200), obData timestamp(3), obSimb varchar(50),
    obIcon varchar(200), obTip varchar(20), Fisier varchar(500), Culoare int);
CREATE TABLE Serii (Id varchar(20) PRIMARY KEY, IdSir int, Lungime int, SimbolFirst boolean, Simbol varchar(20),
    icon varchar(200));
CREATE TABLE SeriiSiruri (Id int PRIMARY KEY, Valoare int, Data timestamp(3), Gap int);
INSERT INTO SeriiSiruri (Id, Valoare, Data, Gap) VALUES (8000, 1, '2025-01-01', 0);
INSERT INTO Serii (Id, IdSir, Lungime, SimbolFirst, Simbol, icon) VALUES ('FACT', 8000, 4, true, 'F', 'Folder');
INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (8000, 'Registratura', 'Select dbo.Registratura.Id As Registratura_Id, dbo.Registratura.Denumire As Registratura_Denumire, dbo.Registratura.obData As Registratura_obData, dbo.Registratura.obSimb As Registratura_obSimb, dbo.Registratura.obIcon As Registratura_obIcon, dbo.Registratura.obTip As Registratura_obTip, dbo.Registratura.Fisier As Registratura_Fisier, dbo.Registratura.Culoare As Registratura_Culoare FROM dbo.Registratura', 'Registratura.Id');
-- The register's folder with the invoices' list (its filter gives new rows their type).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) VALUES
 (8002, 1, 8002, 1, 'Registratura', 'Folder', 'Folder', 0, '', '', true, ''),
 (8003, 8002, 1, 2, 'Facturi', 'Folder', 'Folder', 8000, 'Registratura_obTip = ''FACT''', '', false, '');
-- The register's columns and the detail pane's columns for the contracts (Id = <grid>.<query>.<column>),
-- shown in query order.
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], regexp_replace(c.m[1], '^_?[^_]+_', ''), 0, 50, '', 0,
    'Verdana; 8pt', -16777216, -1, c.m[1] NOT LIKE '%\_Id' ESCAPE '\', (c.n - 1)::text, false, false, false, false,
    0, 0, 0, 0, ' -1', '', '', 100
FROM (VALUES ('icgMain', 8000), ('icgSecondPan', 2005)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;

-- The task grid's editors: the due time (date and hour picker), the open flag (toggled), the
-- description (memo box) and the owner picked from the users' list, which writes the owner's Id and
-- name into the row.
INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (8001, 'UtilizatoriLista', 'Select dbo.Users.Id As Users_Id, dbo.Users.username As Users_username, dbo.Users.NumePrenume As Users_NumePrenume FROM dbo.Users', 'Users.Id');
INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName, asLabelText, asLabelBorder, asLabelWidth,
    asFormatare, asAliniere, asFont, asFontColor, asBackColor, asVizibil, asPozitie, asSort, cmFind, cmFiltru,
    cmObligatoriu, cmConstr_1, cmConstr_2, cmConstr_3, cmModImput, cmCodImput, cmStrImput, cmValoarePredefinita,
    asWidth)
SELECT g.grid || '.' || q.Id || '.' || c.m[1], g.grid, q.Id, c.m[1], regexp_replace(c.m[1], '^_?[^_]+_', ''), 0, 50, '', 0,
    'Verdana; 8pt', -16777216, -1, true, (c.n - 1)::text, false, false, false, false,
    0, 0, 0, 0, ' -1', '', '', 100
FROM (VALUES ('icgLista', 8001)) AS g(grid, qid)
JOIN _Interogari q ON q.Id = g.qid
CROSS JOIN LATERAL regexp_matches(q.Valoare, '\sAs\s+(\w+)', 'gi') WITH ORDINALITY AS c(m, n)
ON CONFLICT (Id) DO NOTHING;
UPDATE _FieldProp SET cmModImput = 6 WHERE Id = 'icgMain.503127.Taskuri_Scadent';
UPDATE _FieldProp SET cmModImput = 8 WHERE Id = 'icgMain.503127.Taskuri_Deschis';
UPDATE _FieldProp SET cmModImput = 13 WHERE Id = 'icgMain.503127.Taskuri_Descriere';
UPDATE _FieldProp SET cmModImput = 3, cmCodImput = '8001',
    cmStrImput = 'uTaskuri_idUserOwner=Users_Id;dUsers1_NumePrenume=Users_NumePrenume'
    WHERE Id = 'icgMain.503127.Users1_NumePrenume';
-- The task grid opens sorted by due time, then by title.
UPDATE _FieldProp SET asSort = true, cmStrImput = '0 1' WHERE Id = 'icgMain.503127.Taskuri_Scadent';
UPDATE _FieldProp SET asSort = true, cmStrImput = '0 2' WHERE Id = 'icgMain.503127.Taskuri_Task';
-- The register's editors: the attached file (picked, then copied into the Documente folder beside the
-- program under the document's Id) and the document's colour (picked, kept as its ARGB number). Its
-- name column has the column filter, which shows the grid's Filtru button.
UPDATE _FieldProp SET cmModImput = 11, cmStrImput = 'Registratura_Id' WHERE Id = 'icgMain.8000.Registratura_Fisier';
UPDATE _FieldProp SET cmModImput = 15 WHERE Id = 'icgMain.8000.Registratura_Culoare';
UPDATE _FieldProp SET cmFiltru = true WHERE Id = 'icgMain.8000.Registratura_Denumire';
