-- The program's database (SQL Server database CALLARO), in the plain SQL that PostgreSQL takes:
-- the tables the program reads and writes, with their columns as the code spells them.
-- Loaded by stubs/sqlserver/start into the schema of the same name. Conventions: every table
-- has an `Id` primary key (the grids write through SqlCommandBuilder); datetime is timestamp(3),
-- bit is boolean, money and decimal are numeric, nvarchar(max) is text, image is bytea.

-- Application metadata
CREATE TABLE _OpApp (Id int PRIMARY KEY, Valoare varchar(500), Explicatii varchar(500), Visible boolean);
CREATE TABLE _DBParam (Id int PRIMARY KEY, Valoare varchar(500));
CREATE TABLE _IndexRows (Id int PRIMARY KEY, Data timestamp(3), Ora varchar(20), idUser int, Tabel varchar(100), GUI varchar(100));
CREATE TABLE _Interogari (Id int PRIMARY KEY, Denumire varchar(200), Valoare text, PK varchar(200), IdTip int, TipCompanie int);
CREATE TABLE _FormProp (Id varchar(200) PRIMARY KEY, X int, Y int, H int, W int, WState int);
CREATE TABLE _FieldProp (Id varchar(400) PRIMARY KEY, ParentName varchar(200), IdInterogare int, colName varchar(200),
    asLabelText varchar(200), asLabelBorder int, asLabelWidth int, asFormatare varchar(100), asAliniere int,
    asFont varchar(200), asFontColor int, asBackColor int, asVizibil boolean, asPozitie varchar(50), asSort boolean,
    cmFind boolean, cmFiltru boolean, cmObligatoriu boolean, cmConstr_1 int, cmConstr_2 int, cmConstr_3 int,
    cmModImput int, cmCodImput varchar(200), cmStrImput varchar(1000), cmValoarePredefinita varchar(200),
    asWidth int, ispObligatoriuStare int);
CREATE TABLE _GridProp (Id int PRIMARY KEY, PropName varchar(200), icGridName varchar(200), ParentName varchar(200),
    ispIdInterogare int, Valoare text);
CREATE TABLE _Tipuri (Id int PRIMARY KEY, Obiect varchar(100), Tip varchar(100), Denumire varchar(200), Pozitie int);
CREATE TABLE _Icons (Id int PRIMARY KEY, ico varchar(200), icoimage bytea);
CREATE TABLE _Concepte (Id int PRIMARY KEY, Denumire varchar(200), Tabel varchar(200));
CREATE TABLE _Stari (Id int PRIMARY KEY, Denumire varchar(200), IdConcept int, Pozitie int, ico varchar(200), icoimage bytea);
CREATE TABLE _Procese (Id int PRIMARY KEY, Denumire varchar(200), IdConcept int, IdStareIni int, IdStareFinal int,
    MethodName varchar(200), ico varchar(200), icoimage bytea);
CREATE TABLE _Noduri (Id int PRIMARY KEY, Idp int, IndexNod int, LevelNod int, Denumire varchar(200), icon varchar(200),
    icoNodSelectat varchar(200), codSQL int, ispWhere varchar(1000), Acces varchar(1000), tipFolder boolean,
    MethodName varchar(200), secondPan varchar(200), TabelPivot varchar(1000));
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
    EmailDF varchar(100), Nume varchar(100), Prenume varchar(100), Functie varchar(100), semnaturi text, idCasaAS int);
CREATE TABLE Taskuri (Id int PRIMARY KEY, Task varchar(200), Descriere text, Scadent timestamp(3), Deschis boolean,
    idUserCreator int, idUserOwner int);
CREATE TABLE xParamFisc (Id int PRIMARY KEY, Impozit varchar(50), Valoare numeric(18,4), DataIni timestamp(3),
    DataFin timestamp(3), Explicatii varchar(300));
CREATE TABLE xZileLibereOficial (Id int PRIMARY KEY, Data timestamp(3), Denumire varchar(200));

-- Payroll: employees, contracts, leave, timesheets, pay statements
CREATE TABLE Salariat (Id int PRIMARY KEY, IdSocietate int, Nume varchar(200), Prenume varchar(200),
    Denumire varchar(200), CNP varchar(200), DataNasterii timestamp(3), Adresa varchar(200),
    ContBancar varchar(200), PlataVirament boolean, IdLocalitate int, idCasaAS int, idStare int,
    ico varchar(200), icoimage bytea, studiiSup boolean);
CREATE TABLE Departamente (Id int PRIMARY KEY, Denumire varchar(200), Grup varchar(200));
CREATE TABLE ContractM (Id int PRIMARY KEY, IdTip int, IdSalariat int, Denumire varchar(200), DataIni timestamp(3),
    DataFinal timestamp(3), SalTarifar numeric(18,2), IdTipClauzaCM int, IdFunctie int, IdCalificare int,
    idDepartament int, IdFormaCM int, idConditiiMunca int, IdTipAsigurat int, NormaOre int, Handicap boolean,
    Pensionar boolean, Pilon2 boolean, PlatesteIPV boolean, Regie boolean, ScutireOUG0417 boolean,
    SporOreSupZL numeric(18,2), SporOreSupZN numeric(18,2), TicheteNr int, TicheteVal numeric(18,2),
    Vechime int, ZileCO int, Avans numeric(18,2), FunctiaDeBaza boolean, idStare int, icon varchar(200),
    xAux varchar(200), xAux1 varchar(200), xAux2 varchar(200), xAux3 varchar(200), IdTipSalExcPlataCS int);
CREATE TABLE SalCO (Id int PRIMARY KEY, IdSalariat int, DataIni timestamp(3), DataFinal timestamp(3),
    nrZileCalen int, nrZileLucr int, idObiectTipuri int, IdStatPlata int, Explicatii varchar(200));
CREATE TABLE SalVenituriIstoric (Id int PRIMARY KEY, IdSalariat int, Denumire varchar(200), Data timestamp(3),
    NrZile int, SalTarifar numeric(18,2), MedTarifar numeric(18,2), VenitTotal numeric(18,2),
    MediVenit numeric(18,2), VenitExtern numeric(18,2));
CREATE TABLE SalAvansOcazional (Id int PRIMARY KEY, IdSalariat int, IdTip int, Data timestamp(3),
    Valoare numeric(18,2), Detalii varchar(200));
CREATE TABLE SalAlteVenituri (Id int PRIMARY KEY, IdSalariat int, IdTipVenit int, IdTipVenitD112 int,
    Luna timestamp(3), Valoare numeric(18,2), NrZile int, Explicatii varchar(200), repetitiv boolean,
    LunaFinal timestamp(3), IdDatorie int, Proportional boolean);
CREATE TABLE SalTichete (Id int PRIMARY KEY, IdSalariat int, IdTip int, Valoare numeric(18,2),
    Luna timestamp(3), NrTichete int);
CREATE TABLE SalDiurna (Id int PRIMARY KEY, IdSalariat int, IdTip int, DataIni timestamp(3),
    DataFin timestamp(3), NrZile int, ValDiurna numeric(18,2), ValImp numeric(18,2), ValNeImp numeric(18,2));
CREATE TABLE SalCoDrepturi (Id int PRIMARY KEY, IdSalariat int, Anul int, DrepturiNormate int, ReportAnAnterior int,
    TotalDrNormat int, Efectuat int, CFS int, RestNormat int);
CREATE TABLE SalariatRetinereDatorii (Id int PRIMARY KEY, IdDatorie int, IdSalariat int, Data timestamp(3),
    Valoare numeric(18,2), Explicatii varchar(200));
CREATE TABLE SalariatPersoaneIntretinere (Id int PRIMARY KEY, IdSalariat int, Nume varchar(200), Denumire varchar(200),
    IdSalTipPersIntr int, coasigurat boolean,
    CNP varchar(200), DataStart timestamp(3), DataStop timestamp(3), DeducereCopilElev boolean);
CREATE TABLE ConcediiMedicale (Id int PRIMARY KEY, IdSalariat int, Serie varchar(200), Numar varchar(200),
    DataEmitere timestamp(3), DataStart timestamp(3), DataStop timestamp(3), NumarZile int,
    IdTipConcediuMedical int, IdBoala int, IdEmitent int, IdCertificatInitial int, Initial boolean,
    SerieCMIni varchar(200), NumarCMIni varchar(200), CNPCopil varchar(200), CasaAsigurari varchar(200),
    CodDoi varchar(200), ConventieMedic varchar(200), NrAvizMedic varchar(200), NumeMedic varchar(200),
    Observatii varchar(200), PrimaZiCM timestamp(3), VenitBaza numeric(18,2), VenitMediu numeric(18,2),
    ZileBaza int, Valid int, IndF numeric(18,2), IndS numeric(18,2), NrZileF int, NrZileS int,
    BazaCAMcm numeric(18,2), BazaCASScm numeric(18,2), BazaCAScm numeric(18,2), BazaCFAMBPcm numeric(18,2),
    aCASScm numeric(18,2), aCAScm numeric(18,2), aSOMAJcm numeric(18,2), sCASScm numeric(18,2),
    sCAScm numeric(18,2), sCCIASScm numeric(18,2), sCFAMBPcm numeric(18,2), sCFGCScm numeric(18,2),
    sSOMAJcm numeric(18,2));
CREATE TABLE IPV (Id int PRIMARY KEY, IdSocietate int, IdStatPlata int, IPV numeric(18,2), CT numeric(18,2),
    VL numeric(18,2), IPVlsc numeric(18,2), IPVscutit numeric(18,2), IPVstc numeric(18,2));
CREATE TABLE Documente (Id int PRIMARY KEY, Denumire varchar(200), idStare int, Scadent timestamp(3),
    ZileScadent int, IdPartener int, IdDepartament int, DataDoc timestamp(3));
CREATE TABLE DocAtasate (Id int PRIMARY KEY, codDoc int, File bytea, FileName varchar(200), Data timestamp(3));
CREATE TABLE xCasaAS (Id int PRIMARY KEY, Simbol varchar(200), Denumire varchar(200));
CREATE TABLE xLocalitati (Id int PRIMARY KEY, Denumire varchar(200), Judet varchar(200), NumeleLocalitate varchar(200));
CREATE TABLE xTipVenitD112 (Id int PRIMARY KEY, CodD112 varchar(200), DenumireD112 varchar(200), VenitImpozabil boolean);
CREATE TABLE SporTipuri (Id int PRIMARY KEY, Denumire varchar(200), Valoare numeric(18,2), UM varchar(20), TipOra int);
CREATE TABLE StatePlata (Id int PRIMARY KEY, Denumire varchar(200), DataStat timestamp(3),
    LunaStatPlata varchar(200), ZileLuna int DEFAULT 0, Editabil boolean DEFAULT true, IdAvans int, Constructii boolean DEFAULT false,
    MsgErr text DEFAULT '', Avans numeric(18,2) DEFAULT 0, AvansOcazional numeric(18,2) DEFAULT 0, BazaCAM numeric(18,2) DEFAULT 0,
    BazaCAMconstr numeric(18,2) DEFAULT 0, BazaCAScm numeric(18,2) DEFAULT 0, BazaCFAMBPcm numeric(18,2) DEFAULT 0,
    CifraAfConstructii numeric(18,2) DEFAULT 0, CifraAfConstructiiAnAnt numeric(18,2) DEFAULT 0, CifraAfTotal numeric(18,2) DEFAULT 0,
    CifraAfTotalAnAnt numeric(18,2) DEFAULT 0, Diurna numeric(18,2) DEFAULT 0, DiurnaImp numeric(18,2) DEFAULT 0, DiurnaNImp numeric(18,2) DEFAULT 0,
    FDNPHandicap numeric(18,2) DEFAULT 0, IPV numeric(18,2) DEFAULT 0, IPVlsc numeric(18,2) DEFAULT 0, IPVscutit numeric(18,2) DEFAULT 0,
    IPVstc numeric(18,2) DEFAULT 0, IndF numeric(18,2) DEFAULT 0, IndS numeric(18,2) DEFAULT 0, IndTipCMf varchar(200) DEFAULT '',
    IndTipCMs varchar(200) DEFAULT '', Indcm numeric(18,2) DEFAULT 0, NrCazuriTipCM varchar(200) DEFAULT '', NrMediuSalariati int DEFAULT 0, NrPensionari int DEFAULT 0,
    NrPersHandicap int DEFAULT 0, NrSalCAS int DEFAULT 0, NrSalCCI int DEFAULT 0, NrSalSOMAJ int DEFAULT 0, NrSalariati int DEFAULT 0, NrZileTipCMf varchar(200) DEFAULT '',
    NrZileTipCMs varchar(200) DEFAULT '', OreSupZL numeric(18,2) DEFAULT 0, OreSupZN numeric(18,2) DEFAULT 0, Penalizari numeric(18,2) DEFAULT 0,
    PondereConstructii numeric(18,2) DEFAULT 0, PondereConstructiiAnAnt numeric(18,2) DEFAULT 0, RestPlata numeric(18,2) DEFAULT 0,
    Retineri numeric(18,2) DEFAULT 0, Sporuri numeric(18,2) DEFAULT 0, TotalObligatii numeric(18,2) DEFAULT 0,
    TotalVenitConditiiMunca varchar(200) DEFAULT '', VenitCO numeric(18,2) DEFAULT 0, VenitLSC numeric(18,2) DEFAULT 0,
    VenitPensionari numeric(18,2) DEFAULT 0, VenitPensionariIndF numeric(18,2) DEFAULT 0, VenitPensionariIndS numeric(18,2) DEFAULT 0,
    VenitSTC numeric(18,2) DEFAULT 0, VenitTotal numeric(18,2) DEFAULT 0, VenitTotalRealizat numeric(18,2) DEFAULT 0, aCAS numeric(18,2) DEFAULT 0,
    aCASS numeric(18,2) DEFAULT 0, aCASSlsc numeric(18,2) DEFAULT 0, aCASSscutit numeric(18,2) DEFAULT 0, aCASSstc numeric(18,2) DEFAULT 0,
    aCAScm numeric(18,2) DEFAULT 0, aCAScons numeric(18,2) DEFAULT 0, aCASlsc numeric(18,2) DEFAULT 0, aCASstc numeric(18,2) DEFAULT 0,
    aSOMAJ numeric(18,2) DEFAULT 0, aSOMAJcm numeric(18,2) DEFAULT 0, sCAM numeric(18,2) DEFAULT 0, sCAMconstr numeric(18,2) DEFAULT 0,
    sCAS numeric(18,2) DEFAULT 0, sCASS numeric(18,2) DEFAULT 0, sCASScm numeric(18,2) DEFAULT 0, sCAScm numeric(18,2) DEFAULT 0,
    sCCIASS numeric(18,2) DEFAULT 0, sCCIASScm numeric(18,2) DEFAULT 0, sCFAMBP numeric(18,2) DEFAULT 0, sCFAMBPcm numeric(18,2) DEFAULT 0,
    sCFGCS numeric(18,2) DEFAULT 0, sCFGCScm numeric(18,2) DEFAULT 0, sSOMAJ numeric(18,2) DEFAULT 0, sSOMAJcm numeric(18,2) DEFAULT 0);
CREATE TABLE CalculStatPlata (Id int PRIMARY KEY, IdStatPlata int, IdSalariat int, IdCMunca int,
    Denumire varchar(200), Functia varchar(200), AsigScutConstr boolean DEFAULT false, Avans numeric(18,2) DEFAULT 0,
    AvansCM numeric(18,2) DEFAULT 0, AvansOcazional numeric(18,2) DEFAULT 0, BazaCAMcm numeric(18,2) DEFAULT 0, BazaCAScm numeric(18,2) DEFAULT 0,
    BazaCFAMBPcm numeric(18,2) DEFAULT 0, ConditiiMunca varchar(200), CopiiEleviIntretinere numeric(18,2) DEFAULT 0,
    CostSalarial numeric(18,2) DEFAULT 0, CostSalarialOra numeric(18,2) DEFAULT 0, CostSalarialZi numeric(18,2) DEFAULT 0,
    DeducereSuplimentara numeric(18,2) DEFAULT 0, Deduceri numeric(18,2) DEFAULT 0, DiferentaCASS numeric(18,2) DEFAULT 0,
    Diurna numeric(18,2) DEFAULT 0, DiurnaImp numeric(18,2) DEFAULT 0, DiurnaNImp numeric(18,2) DEFAULT 0, ExceptieOUG8 boolean DEFAULT false,
    FunctiaDeBaza boolean DEFAULT false, Handicap boolean DEFAULT false, IPV numeric(18,2) DEFAULT 0, IPVlsc numeric(18,2) DEFAULT 0, IPVscutit numeric(18,2) DEFAULT 0,
    IPVstc numeric(18,2) DEFAULT 0, IndCM numeric(18,2) DEFAULT 0, IndF numeric(18,2) DEFAULT 0, IndNoIPV boolean DEFAULT false, IndS numeric(18,2) DEFAULT 0,
    IndTipCMf varchar(200) DEFAULT '', IndTipCMs varchar(200) DEFAULT '', MajoratOUG0407 boolean DEFAULT false, NormaOre int DEFAULT 0, NrCazuriTipCM varchar(200) DEFAULT '',
    NrZileCCC int DEFAULT 0, NrZileCFS int DEFAULT 0, NrZileF int DEFAULT 0, NrZileLSC int DEFAULT 0, NrZileNM int DEFAULT 0, NrZileS int DEFAULT 0, NrZileSTC int DEFAULT 0,
    NrZileTipCMf varchar(200) DEFAULT '', NrZileTipCMs varchar(200) DEFAULT '', OreRealizate numeric(18,2) DEFAULT 0, OreSupZL numeric(18,2) DEFAULT 0,
    OreSupZN numeric(18,2) DEFAULT 0, Penalizari numeric(18,2) DEFAULT 0, Pensionar boolean DEFAULT false, PersoaneIntretinere numeric(18,2) DEFAULT 0,
    Pilon2 boolean DEFAULT false, PlataIPV numeric(18,2) DEFAULT 0, Regie boolean DEFAULT false, RestPlata numeric(18,2) DEFAULT 0, Retineri numeric(18,2) DEFAULT 0,
    SalariuIncadrare numeric(18,2) DEFAULT 0, SalariuNet numeric(18,2) DEFAULT 0, SalariuRealizat numeric(18,2) DEFAULT 0,
    ScutireOUG0417 boolean DEFAULT false, SporOreSupZL numeric(18,2) DEFAULT 0, SporOreSupZN numeric(18,2) DEFAULT 0, Sporuri numeric(18,2) DEFAULT 0,
    SporuriDetalii varchar(200), SporuriNete numeric(18,2) DEFAULT 0, Tichete int DEFAULT 0, ValPlafon33Neimp numeric(18,2) DEFAULT 0,
    VarstaSub26 boolean DEFAULT false, VenitAsimAvantajeImp numeric(18,2) DEFAULT 0, VenitAsimAvantajeNEimp numeric(18,2) DEFAULT 0,
    VenitBazaCalcul numeric(18,2) DEFAULT 0, VenitBazaCalculScutit numeric(18,2) DEFAULT 0, VenitBrut numeric(18,2) DEFAULT 0,
    VenitCO numeric(18,2) DEFAULT 0, VenitCP numeric(18,2) DEFAULT 0, VenitFaraTaxe numeric(18,2) DEFAULT 0, VenitLSC numeric(18,2) DEFAULT 0,
    VenitSTC numeric(18,2) DEFAULT 0, VenitTotal numeric(18,2) DEFAULT 0, VenitTotalRealizat numeric(18,2) DEFAULT 0,
    VenitTotalRealizatSCutit numeric(18,2) DEFAULT 0, ZileCM int DEFAULT 0, ZileCMunca int DEFAULT 0, ZileCO int DEFAULT 0, ZileCP int DEFAULT 0,
    ZileDetasareD1 int DEFAULT 0, ZileDetasareD2 int DEFAULT 0, aCAS numeric(18,2) DEFAULT 0, aCASS numeric(18,2) DEFAULT 0, aCASScm numeric(18,2) DEFAULT 0,
    aCASSlsc numeric(18,2) DEFAULT 0, aCASSscutit numeric(18,2) DEFAULT 0, aCASSstc numeric(18,2) DEFAULT 0, aCAScm numeric(18,2) DEFAULT 0,
    aCAScons numeric(18,2) DEFAULT 0, aCASlsc numeric(18,2) DEFAULT 0, aCASstc numeric(18,2) DEFAULT 0, aSOMAJ numeric(18,2) DEFAULT 0,
    aSOMAJcm numeric(18,2) DEFAULT 0, codTipAsigurat varchar(50) DEFAULT '', sCAM numeric(18,2) DEFAULT 0, sCAS numeric(18,2) DEFAULT 0, sCASS numeric(18,2) DEFAULT 0,
    sCASScm numeric(18,2) DEFAULT 0, sCAScm numeric(18,2) DEFAULT 0, sCCIASS numeric(18,2) DEFAULT 0, sCCIASScm numeric(18,2) DEFAULT 0,
    sCFAMBP numeric(18,2) DEFAULT 0, sCFAMBPcm numeric(18,2) DEFAULT 0, sCFGCS numeric(18,2) DEFAULT 0, sCFGCScm numeric(18,2) DEFAULT 0,
    sSOMAJ numeric(18,2) DEFAULT 0, sSOMAJcm numeric(18,2) DEFAULT 0);
CREATE TABLE MatrixPontaj (Id int PRIMARY KEY, IdSalariat int, IdStatPlata int, Data timestamp(3),
    Nume varchar(200), Departament varchar(200), NormaOre int, OreNorm numeric(18,2), OrePont numeric(18,2),
    OrePont1 numeric(18,2), OrePont2 numeric(18,2), OrePont3 numeric(18,2), OrePont4 numeric(18,2),
    OrePont5 numeric(18,2), OreCO numeric(18,2), OreCM numeric(18,2), OreCFS numeric(18,2),
    OreCCC numeric(18,2), OreNM numeric(18,2), OreDet numeric(18,2), OreT numeric(18,2),
    OreSupZL numeric(18,2), OreSupZN numeric(18,2), OreSupRecuperate numeric(18,2), OrePrNormal numeric(18,2),
    Tichete int, ZilePrezent int, ZileDrepturiCO int, NormaCO numeric(18,2), Verificat boolean,
    z01 varchar(10), z02 varchar(10), z03 varchar(10), z04 varchar(10), z05 varchar(10), z06 varchar(10),
    z07 varchar(10), z08 varchar(10), z09 varchar(10), z10 varchar(10), z11 varchar(10), z12 varchar(10),
    z13 varchar(10), z14 varchar(10), z15 varchar(10), z16 varchar(10), z17 varchar(10), z18 varchar(10),
    z19 varchar(10), z20 varchar(10), z21 varchar(10), z22 varchar(10), z23 varchar(10), z24 varchar(10),
    z25 varchar(10), z26 varchar(10), z27 varchar(10), z28 varchar(10), z29 varchar(10), z30 varchar(10),
    z31 varchar(10));
-- One row per contract with its employee, clause type and department (read by the leave advances
-- and the import/export jobs).
CREATE VIEW SalariatiContracte AS
    SELECT c.Id, c.IdSalariat, s.Denumire, s.CNP, c.DataIni, c.DataFinal, t.Denumire AS Tip, d.Denumire AS Departament,
           c.NormaOre, c.SalTarifar, c.IdTipClauzaCM, c.IdFunctie
    FROM ContractM c JOIN Salariat s ON s.Id = c.IdSalariat
    LEFT JOIN _Tipuri t ON t.Id = c.IdTipClauzaCM
    LEFT JOIN Departamente d ON d.Id = c.idDepartament;
