-- The shipped grids' look and search. Loaded after the other files: it completes
-- their _GridProp and _FieldProp rows. Rows added to shared tables use ids 16000..16999.

-- The toolbars of the grids the shipped screens show, as a first opening as admin on a visible page
-- shows them. A grid met with no _GridProp rows keeps what its controls show at that moment: nothing
-- while its window (the options window, filled before it is shown), page or pane is still hidden, or
-- the buttons that a restricted role's rights left on the main window's grid; these rows are that
-- look, for every user (a role's rights still hide buttons for its own users when the grid fills).
-- Looks: 'opt' options window, 'main' main grid, 'pan' detail pane, 'nave' vessel crew.
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare)
SELECT 16000 + row_number() OVER (ORDER BY g.form, g.grid, g.qid, p.n) - 1, p.prop, g.grid, g.form, g.qid,
    CASE g.look WHEN 'opt' THEN p.opt WHEN 'main' THEN p.main WHEN 'pan' THEN p.pan ELSE p.nave END
FROM (SELECT * FROM (VALUES ('frmOpApp', 'icgUsers', 148549, 'opt'), ('frmOpApp', 'icgRol', 150381, 'opt'),
             ('frmOpApp', 'IcgRolKey', 150382, 'opt'), ('frmOpApp', 'icgConcepte', 500529, 'opt'),
             ('frmOpApp', 'icgOpApp', 150746, 'opt'), ('frmOpApp', 'icgListeAnexe', 4, 'opt'),
             ('frmOpApp', 'icgListaAnexa', 0, 'opt'), ('frmOpApp', 'icgImagini', 6, 'opt'),
             ('frmOpApp', 'icgSocietate', 4194, 'opt'), ('frmOpApp', 'icgStari', 500530, 'opt'),
             ('frmOpApp', 'icgProcese', 500531, 'opt'), ('frmOpApp', 'icgRolKeyProces', 3, 'opt'),
             ('FrmNave', 'GridEchipaj', 647277, 'nave'), ('frmSQLBuilder', 'icgPreview', 0, 'main')) AS v(form, grid, qid, look)
      -- the annex lists of the options window, each node's query and each node's detail pane
      UNION SELECT 'frmOpApp', 'icgListaAnexa', Id, 'opt' FROM _Interogari WHERE IdTip = 32 AND (TipCompanie != 2 OR TipCompanie IS NULL)
      UNION SELECT 'frmMain', 'icgMain', codSQL, 'main' FROM _Noduri
      UNION SELECT 'frmMain', 'icgSecondPan', split_part(SecondPan, ';', 1)::int, 'pan' FROM _Noduri WHERE SecondPan <> '') AS g
CROSS JOIN (VALUES (1, 'ispSqlTop', '100', '100', '100', '100'),
             (2, 'DenumireTabel', 'Denumirea Tabelului', 'Denumirea Tabelului', 'Denumirea Tabelului', 'Denumirea Tabelului'),
             (3, 'isGridEditabil', 'True', 'True', 'True', 'True'), (4, 'BaraSusVizibil', 'True', 'True', 'True', 'True'),
             (5, 'btnAddVizibil', 'True', 'True', 'True', 'True'), (6, 'btnEditVizibil', 'True', 'True', 'True', 'True'),
             (7, 'btnDeleteVizibil', 'True', 'True', 'True', 'True'), (8, 'btnPrintVizibil', 'False', 'False', 'False', 'True'),
             (9, 'txtFindVizibil', 'True', 'True', 'False', 'True'), (10, 'btnShowColumnsVizibil', 'True', 'True', 'True', 'True'),
             (11, 'BaraJosVizibil', 'False', 'True', 'False', 'False'), (12, 'BaraJosCountVizibil', 'False', 'True', 'False', 'False'),
             (13, 'BaraJosSortVizibil', 'False', 'True', 'False', 'False'), (14, 'LabelButoaneVizibil', 'True', 'True', 'True', 'True'),
             (15, 'RowHeight', '25', '25', '25', '25'), (16, 'BtnFiltruShow', 'True', 'True', 'True', 'True')) AS p(n, prop, opt, main, pan, nave)
-- a property the earlier files ship already keeps its row
WHERE NOT EXISTS (SELECT 1 FROM _GridProp e WHERE e.icGridName = g.grid AND e.ParentName = g.form
                  AND e.ispIdInterogare = g.qid AND e.PropName = p.prop);

-- The search box finds rows by the text columns that name them (names, codes, CNP, document numbers) in
-- each shipped grid that shows it: each node's grid, the detail panes, the list pickers, the options
-- window's grids, the query builder's list, a document's attachments and the vessel configuration's grids,
-- as the tasks' grid does (db/08-ecran.sql). The vessel file's crew grid has no text column to search.
UPDATE _FieldProp SET cmFind = true
WHERE ParentName IN ('icgMain', 'icgSecondPan', 'icgLista', 'icgUsers', 'icgRol', 'icgListeAnexe', 'icgListaAnexa',
                     'icgSocietate', 'icgConcepte', 'icgStari', 'icgProcese', 'icgImagini', 'icgSQLBuilder', 'icgDoc',
                     'icgNaveCat', 'icgEchipaj')
  AND colName ~* '_(Denumire|Nume|Prenume|NumePrenume|CNP|username|Numar|Serie|NrInmatriculare|client|numePlata|FileName|Ico|Cod|res|OP|seriePlata|Post)$';
