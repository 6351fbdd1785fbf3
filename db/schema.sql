-- The program's database (SQL Server database CALLARO), in the plain SQL that PostgreSQL takes:
-- the tables the program reads and writes, with their columns as the code spells them.
-- Loaded by stubs/sqlserver/start into the schema of the same name. Conventions: every table
-- has an `Id` primary key (the grids write through SqlCommandBuilder); datetime is timestamp(3),
-- bit is boolean, money and decimal are numeric, nvarchar(max) is text, image is bytea.

-- Application metadata
CREATE TABLE _OpApp (Id int PRIMARY KEY, Valoare varchar(500), Explicatii varchar(500), Visible boolean);
CREATE TABLE _DBParam (Id int PRIMARY KEY, Valoare varchar(500));
CREATE TABLE _IndexRows (Id int PRIMARY KEY, Data timestamp(3), Ora varchar(20), idUser int, Tabel varchar(100), GUI varchar(100));
CREATE TABLE _Interogari (Id int PRIMARY KEY, Denumire varchar(200), Valoare text, PK varchar(200), IdTip int);
CREATE TABLE _FormProp (Id varchar(200) PRIMARY KEY, X int, Y int, H int, W int, WState int);
CREATE TABLE _FieldProp (Id varchar(400) PRIMARY KEY, ParentName varchar(200), IdInterogare int, colName varchar(200),
    asLabelText varchar(200), asLabelBorder int, asLabelWidth int, asFormatare varchar(100), asAliniere int,
    asFont varchar(200), asFontColor int, asBackColor int, asVizibil boolean, asPozitie varchar(50), asSort boolean,
    cmFind boolean, cmFiltru boolean, cmObligatoriu boolean, cmConstr_1 int, cmConstr_2 int, cmConstr_3 int,
    cmModImput int, cmCodImput varchar(200), cmStrImput varchar(1000), cmValoarePredefinita varchar(200));
CREATE TABLE _GridProp (Id int PRIMARY KEY, PropName varchar(200), icGridName varchar(200), ParentName varchar(200),
    ispIdInterogare int, Valoare text);
CREATE TABLE _Tipuri (Id int PRIMARY KEY, Obiect varchar(100), Tip varchar(100), Denumire varchar(200), Pozitie int);
CREATE TABLE _Icons (Id int PRIMARY KEY, ico varchar(200), icoimage bytea);
CREATE TABLE _Concepte (Id int PRIMARY KEY, Denumire varchar(200), Tabel varchar(200));
CREATE TABLE _Stari (Id int PRIMARY KEY, Denumire varchar(200), IdConcept int, Pozitie int, ico varchar(200));
CREATE TABLE _Procese (Id int PRIMARY KEY, Denumire varchar(200), IdConcept int, IdStareFinal int,
    MethodName varchar(200), ico varchar(200));
CREATE TABLE _Noduri (Id int PRIMARY KEY, Idp int, IndexNod int, LevelNod int, Denumire varchar(200), icon varchar(200),
    icoNodSelectat varchar(200), codSQL int, ispWhere varchar(1000), Acces varchar(1000), tipFolder boolean,
    MethodName varchar(200));
CREATE TABLE _NoduriBTN (Id int PRIMARY KEY, IdNod int, Pozitie int, tipItem int, ico varchar(200),
    MethodName varchar(200), ToolTip varchar(200), Aliniere int);

-- Users and rights
CREATE TABLE Users (Id int PRIMARY KEY, username varchar(100), pass varchar(200), NumePrenume varchar(200),
    IdRol int, activ boolean);
CREATE TABLE UserRol (Id int PRIMARY KEY, Denumire varchar(100));
CREATE TABLE UserRolKey (Id int PRIMARY KEY, IdRol int, IdScop int, UserView int, UserAdd int, UserUp int, UserDel int);
CREATE TABLE UserRolKeyProces (Id int PRIMARY KEY, IdRol int, IdProces int);

-- Companies, tasks, fiscal parameters, calendar
CREATE TABLE xCAENTR (Id int PRIMARY KEY, Cod varchar(10), Denumire varchar(300), TarifRisc numeric(9,4));
CREATE TABLE Societati (Id int PRIMARY KEY, Denumire varchar(200), CIF varchar(20), IdObiectTipuri int, IdCAEN int,
    DatoreazaRiscAcc boolean, RgCom varchar(50), AdresaSediuSocial varchar(300), AdresaDomiciliuFiscal varchar(300),
    TelSS varchar(50), FaxSS varchar(50), EmailSS varchar(100), TelDF varchar(50), FaxDF varchar(50),
    EmailDF varchar(100), Nume varchar(100), Prenume varchar(100), Functie varchar(100), semnaturi text);
CREATE TABLE Taskuri (Id int PRIMARY KEY, Task varchar(200), Descriere text, Scadent timestamp(3), Deschis boolean,
    idUserCreator int, idUserOwner int);
CREATE TABLE xParamFisc (Id int PRIMARY KEY, Impozit varchar(50), Valoare numeric(18,4), DataIni timestamp(3),
    DataFin timestamp(3), Explicatii varchar(300));
CREATE TABLE xZileLibereOficial (Id int PRIMARY KEY, Data timestamp(3), Denumire varchar(200));
