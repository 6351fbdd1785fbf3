-- The SIGRID jobs: the local tables the sync jobs write (payment orders, work orders,
-- partners, sales invoices), their queries, the employee concept and its Activ state that the
-- employee sync gives new employees, the role new users from SIGRID get (IdRol 0), and the tree
-- nodes that show the lists with the toolbar button that fills them (isClient.Registratura.FillSig).
-- Ids of rows in shared tables: 11000-11999, except the ids the code names (queries 500529,
-- 500530, 509364; role 0).

CREATE TABLE SigOP (Id int PRIMARY KEY, fec timestamp(3), seriePlata varchar(50), numePlata varchar(200),
    numeNotaContabila varchar(200), valoare numeric(18,2), OP varchar(50), contBancar varchar(200));
CREATE TABLE SigLucrari (Id int PRIMARY KEY, cod varchar(30), res varchar(200));
CREATE TABLE SigPartener (Id int PRIMARY KEY, res varchar(200), tip int);
CREATE TABLE SigFacturaVanzare (Id int PRIMARY KEY, cod varchar(30), denumire varchar(200), data timestamp(3),
    client varchar(200), valoare numeric(18,2), entref varchar(50));

-- The employee concept with its states, as the SIGRID sync (Activ) and the REVISAL imports
-- (Activ, Incetat) look them up by name. No Tabel: the employee grid (query 2020) shows no state buttons.
INSERT INTO _Concepte (Id, Denumire, Tabel) VALUES (11000, 'Salariat', NULL);
INSERT INTO _Stari (Id, Denumire, IdConcept, Pozitie, ico) VALUES
 (11000, 'Activ', 11000, 1, 'Folder'), (11001, 'Incetat', 11000, 2, 'Folder');

INSERT INTO _Interogari (Id, Denumire, Valoare, PK) VALUES
 (500529, 'Concepte', 'Select dbo._Concepte.Id As _Concepte_Id, dbo._Concepte.Denumire As _Concepte_Denumire, dbo._Concepte.Tabel As _Concepte_Tabel FROM dbo._Concepte', '_Concepte.Id'),
 (500530, 'StariConcepte', 'Select dbo._Stari.Id As _Stari_Id, dbo._Stari.Denumire As _Stari_Denumire, dbo._Stari.IdConcept As _Stari_IdConcept, dbo._Stari.Pozitie As _Stari_Pozitie, dbo._Stari.ico As _Stari_ico FROM dbo._Stari', '_Stari.Id'),
 (509364, 'SigOP', 'Select dbo.SigOP.Id As SigOP_Id, dbo.SigOP.fec As SigOP_fec, dbo.SigOP.seriePlata As SigOP_seriePlata, dbo.SigOP.numePlata As SigOP_numePlata, dbo.SigOP.numeNotaContabila As SigOP_numeNotaContabila, dbo.SigOP.valoare As SigOP_valoare, dbo.SigOP.OP As SigOP_OP, dbo.SigOP.contBancar As SigOP_contBancar FROM dbo.SigOP', 'SigOP.Id'),
 (11001, 'SigLucrari', 'Select dbo.SigLucrari.Id As SigLucrari_Id, dbo.SigLucrari.cod As SigLucrari_cod, dbo.SigLucrari.res As SigLucrari_res FROM dbo.SigLucrari', 'SigLucrari.Id'),
 (11002, 'SigPartener', 'Select dbo.SigPartener.Id As SigPartener_Id, dbo.SigPartener.res As SigPartener_res, dbo.SigPartener.tip As SigPartener_tip FROM dbo.SigPartener', 'SigPartener.Id'),
 (11003, 'SigFacturaVanzare', 'Select dbo.SigFacturaVanzare.Id As SigFacturaVanzare_Id, dbo.SigFacturaVanzare.cod As SigFacturaVanzare_cod, dbo.SigFacturaVanzare.denumire As SigFacturaVanzare_denumire, dbo.SigFacturaVanzare.data As SigFacturaVanzare_data, dbo.SigFacturaVanzare.client As SigFacturaVanzare_client, dbo.SigFacturaVanzare.valoare As SigFacturaVanzare_valoare, dbo.SigFacturaVanzare.entref As SigFacturaVanzare_entref FROM dbo.SigFacturaVanzare', 'SigFacturaVanzare.Id');

INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) VALUES
 (11000, 1, 11, 1, 'Lucrari SIGRID', 'Folder', 'Folder', 11001, '', '', false, ''),
 (11001, 1, 12, 1, 'Parteneri SIGRID', 'Folder', 'Folder', 11002, '', '', false, ''),
 (11002, 1, 13, 1, 'Facturi SIGRID', 'Folder', 'Folder', 11003, '', '', false, ''),
 (11003, 1, 14, 1, 'OP SIGRID', 'Folder', 'Folder', 509364, '', '', false, '');
-- The button that fills the three lists from SIGRID, on each list's toolbar (tipItem 1 = button).
INSERT INTO _NoduriBTN (Id, IdNod, Pozitie, tipItem, ico, MethodName, ToolTip, Aliniere) VALUES
 (11000, 11000, 1, 1, 'Folder', 'isClient.Registratura.FillSig', 'Preluare liste din SIGRID', 1),
 (11001, 11001, 1, 1, 'Folder', 'isClient.Registratura.FillSig', 'Preluare liste din SIGRID', 1),
 (11002, 11002, 1, 1, 'Folder', 'isClient.Registratura.FillSig', 'Preluare liste din SIGRID', 1);

-- The statement's timesheet grid (frmFisaStatPlata, Pontaje tab): its top bar, which receives the
-- tab's buttons ("Preluare Pontaje" among them), is shown (db/10-stat.sql ships its other settings).
INSERT INTO _GridProp (Id, PropName, icGridName, ParentName, ispIdInterogare, Valoare) VALUES
 (11001, 'BaraSusVizibil', 'icgPontaj', 'frmFisaStatPlata', 132925, 'True')
ON CONFLICT (Id) DO NOTHING;
