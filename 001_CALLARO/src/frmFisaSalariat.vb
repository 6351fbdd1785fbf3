' Runs a form for one employee record: each tab binds its grids to the rows of IdFisa the first
' time the tab is opened. Medical certificates go through VerificareCMedicale, which checks the
' certificate rules and the contribution stage. They then go through CalculCM, which splits the
' days, averages past income and computes the amounts. Both share form-level fields that
' ResetVariabileCM clears and SetVariabileCMedicale copies into the row, so one row must be
' finished before the next starts. Save buttons get their checks on MouseDown, before Click, and
' most refuse changes dated inside the month of the latest closed pay statement. The leave, per
' diem and income history grids recompute dependent cells while they are edited, and
' generareAvansCO writes CO advances month by month in one transaction.
Imports torvaTia
Imports torvaTia.IST_PUB
Imports System.Data.SqlClient
Imports appShared
Imports CALLARO.CALLARO_PUB

''' <summary>
''' IdFisa is not declared in this class, yet it filters every grid, query and insert below, so all
''' of them act on the record this form was opened for.
''' </summary>
Public Class frmFisaSalariat
    Inherits torvaTia.isForm

    Dim ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Besides its helper calls, isc carries values between calls: the fiscal parameters loaded by
    ''' GetParamFisc and the per diem cap pDiurnaMax set in SetPlafonDiurna.
    ''' </summary>
    Dim isc As New isComune
    Dim isdt As New torvaTia.isDateTime
    Dim crrTabPageName As String

#Region "Concedii medicale"
    ''' <summary>
    ''' ErrMessageCMed collects the validation text built by AddToMessageCMed. That method files
    ''' each message under CMRow, the certificate being checked, and uses CMRanterior and NrErr to
    ''' decide when a new heading and a new numbering start.
    ''' </summary>
    Dim ErrMessageCMed As String
    Dim CMRow As String
    Dim CMRanterior As String
    Dim NrErr As Integer
    ''' <summary>
    ''' Day counts for one certificate: nrzLS and nrzCalS cover the days inside the leave's first
    ''' pNRzCalIndS calendar days, nrzLF and nrzCalF cover the rest, and nrzCalCertif holds the
    ''' certificate's own calendar days.
    ''' </summary>
    Dim nrzLF, nrzLS, nrzCalF, nrzCalS, nrzCalCertif As Integer
    ''' <summary>
    ''' V6 is the income summed over the base months and nrzV6 the days counted with it; both are
    ''' Integers, and V6Mzi is their ratio.
    ''' </summary>
    Dim V6, nrzV6 As Integer
    Dim IndF, IndS, IndTotal, IndImp, IndNImp As Integer
    Dim IdTipCMed As Integer
    Dim IdCMedIni As Integer
    Dim pNRzCalIndS As Integer
    ''' <summary>
    ''' Contribution amounts and bases are written to the row's matching columns. ResetVariabileCM
    ''' zeroes every one of them, so a period branch in CalculCM that does not set a value leaves it
    ''' at zero.
    ''' </summary>
    Dim aCAScm, aCASScm, aSOMAJcm As Double
    Dim SalMediuBrutZi, SalMinBrutZi As Double
    Dim sCAScm, sCASScm, sSOMAJcm, sCCIcm, sCFAMBPcm, sCFGCScm As Double
    Dim procentTipCM, BazaCAScm, BazaCASScm, V6Mzi, BazaCAMcm, BazaCFAMBPcm As Double
    ''' <summary>
    ''' First day of the whole leave; for a continuation it is the initial certificate's start. The
    ''' base months and the first-stage window are measured from it, and GetSatgiulegal also writes
    ''' it in its first branch.
    ''' </summary>
    Dim PrimaZiConcediu As Date
    Dim PrimaZiCerificat As Date
    Dim UltimaZiCertificat As Date
    Dim SerieCMIni, NumarCMIni As String
    ''' <summary>
    ''' Text produced by the base calculation. SetVariabileCMedicale writes it into the row's
    ''' Observatii, and SetMsgStagiu shows it under the stage text.
    ''' </summary>
    Dim msgCalculCmed As String = ""
#End Region
    ''' <summary>
    ''' Re-entry guard for GridCO_CellValueChanged, which writes other cells of the same row and
    ''' would otherwise trigger itself again.
    ''' </summary>
    Dim saltCO As Boolean = False
    ''' <summary>
    ''' Raised while GridDiurna_CellEndEdit clears cells, so those writes do not run the handler
    ''' again.
    ''' </summary>
    Dim skipCelEditDiurne As Boolean = False
    ''' <summary>
    ''' Ids of changed certificate rows, copied in IcgCMedicale__Saving and read by the save click.
    ''' It stays Nothing until that event has run.
    ''' </summary>
    Dim arrModifRowCMed As List(Of Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Passes the constant 2020, the line id and the parent grid to the base class. It then looks
    ''' up this form's properties by its Name in ISS.dtFormProp and applies them through SetDimForm.
    ''' Rows.Find searches the table's primary key, and it yields Nothing when there is no entry for
    ''' this Name.
    ''' </summary>
    Public Sub New(ByVal IdLinie As Integer, ByVal icgParent As torvaTia.isGrid)
        MyBase.New(2020, IdLinie, icgParent)
        InitializeComponent()
        drFormProp = ISS.dtFormProp.Rows.Find(Me.Name)
        ist.SetDimForm(Me, drFormProp)
    End Sub

    ''' <summary>
    ''' Binds one tab's grids the first time that tab is shown (see tab_Selected): each grid gets a
    ''' where-clause on IdFisa and a query id. Assigning the grids' own buttons and DataGridViews to
    ''' the form's fields is what connects them to the Handles clauses further down.
    ''' </summary>
    Private Sub MyIni(ByVal PageName As String)
        Select Case PageName
            Case pagCMunca.Name
                icgCMunca.ispWhereInterogare = "ContractM_IdSalariat=" & IdFisa
                icgCMunca.ispIdInterogare = 2005
                btnSalvareCMunca = icgCMunca.btnUpdate
                btnAddCMunca = icgCMunca.btnAdd
                GridCMunca = icgCMunca.Grid
                ' Puts the recalculation, history and report buttons on the contract grid's
                ' toolbar; the medical tab adds the first two to its own toolbar as well.
                ist.AddItemToBara(icgCMunca.bara, New ToolStripItem() {btnRecalculareCMed, btnShowPanIstoric, btnRaport})
            Case pagPersoaneIntretinere.Name
                IcgPersoaneIntretinere.ispWhereInterogare = "SalariatPersoaneIntretinere_IdSalariat=" & IdFisa
                IcgPersoaneIntretinere.ispIdInterogare = 3947
                btnSalvarePersIntr = IcgPersoaneIntretinere.btnUpdate
            Case pagRetineri.Name
                isgRetinere.ispWhereInterogare = "SalariatRetinereDatorii_IdSalariat=" & IdFisa
                isgRetinere.ispDenInterogare = "SalariatRetinereDatorii"
            Case pagVenSup.Name
                IcgVenSup.ispWhereInterogare = "SalAlteVenituri_IdSalariat=" & IdFisa
                IcgVenSup.ispIdInterogare = 3977
                btnSalvareVenSup = IcgVenSup.btnUpdate
            Case pagDiurna.Name
                icgDiurna.ispWhereInterogare = "SalDiurna_IdSalariat=" & IdFisa
                icgDiurna.ispIdInterogare = 4000
                GridDiurna = icgDiurna.Grid
                btnSalvareDiurna = icgDiurna.btnUpdate
            Case pagTichete.Name
                icgTichete.ispWhereInterogare = "SalTichete_IdSalariat=" & IdFisa
                icgTichete.ispIdInterogare = 112833
            Case pagCMedicale.Name
                IcgCMedicale.ispWhereInterogare = "ConcediiMedicale_IdSalariat=" & IdFisa
                IcgCMedicale.ispIdInterogare = 4054
                GridCMedicale = IcgCMedicale.Grid
                btnSalvareCMed = IcgCMedicale.btnUpdate
                ' The income history grid's save button is wired here together with the medical
                ' tab, but that grid's where-clause and GridV6 are set only in ShowPanIstoricV12.
                btnSalvareVenit6 = IcgVenit6.btnUpdate
                ' The history panel starts collapsed, and btnShowPanIstoric toggles it.
                splcCMedicale.Panel2Collapsed = True
                SetColorValidare()
                ist.AddItemToBara(IcgCMedicale.bara, New ToolStripItem() {btnRecalculareCMed, btnShowPanIstoric})
            Case pagPontaj.Name
                IcgIstoricPontaj.ispWhereInterogare = "MatrixPontaj_IdSalariat=" & IdFisa
                IcgIstoricPontaj.ispIdInterogare = 132925
                GridPontaj = IcgIstoricPontaj.Grid
                ' The history toolbar is visible only while ISS.AppOnImplementare is true.
                IcgIstoricPontaj.BaraSusVizibil = ISS.AppOnImplementare
            Case pagCO.Name
                icgCO.ispWhereInterogare = "SalCO_IdSalariat=" & IdFisa
                icgCO.ispIdInterogare = 82334
                GridCO = icgCO.Grid
                icgCoDrepturi.ispWhereInterogare = "SalCoDrepturi_IdSalariat=" & IdFisa
                icgCoDrepturi.ispIdInterogare = 145262

                btnSalvareCO = icgCO.btnUpdate
                btnSalvareDrepturiCO = icgCoDrepturi.btnUpdate
            Case pagAvansOcazional.Name
                icgAvansOcazional.ispWhereInterogare = "SalAvansOcazional_IdSalariat=" & IdFisa
                icgAvansOcazional.ispIdInterogare = 755552
        End Select
    End Sub

#Region "Form Calcul concedii medicale"
    ''' <summary>
    ''' Validates and recalculates each selected certificate row, then pushes that row's DataRow
    ''' through ist.UpdateDataRowInterogare. A row that fails VerificareCMedicale is not calculated:
    ''' ResetVariabileCM and SetVariabileCMedicale write zero amounts back while keeping its days,
    ''' first day and remarks. When any messages were collected they are shown (in a message box
    ''' only if MesajShow) and placed in lblErrCMedicale, and the count message is skipped.
    ''' </summary>
    Private Sub CalculCMedicale(MesajShow As Boolean)
        ErrMessageCMed = ""
        Dim NrCMedCalc As Integer = 0
        ' Falls back to the grid of IcgCMedicale when MyIni has not yet set GridCMedicale.
        If IsNothing(GridCMedicale) Then GridCMedicale = IcgCMedicale.Grid
        ' In order of start, so an initial certificate saved with its continuation is done first.
        For Each rowCMed As DataGridViewRow In GridCMedicale.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) CDate(r.Cells("ConcediiMedicale_DataStart").Value))
            ' Counts every selected row, valid or not, for the final message.
            NrCMedCalc += 1

            If VerificareCMedicale(DataGridRow:=rowCMed) Then
                Dim PrimaZiCM As Date = CDate(rowCMed.Cells("ConcediiMedicale_DataStart").Value)
                CalculCM(DataGridRow:=rowCMed, dataCM:=PrimaZiCM)
            Else
                ResetVariabileCM(rowCMed.Cells)
                SetVariabileCMedicale(cells:=rowCMed.Cells)
            End If
            ' Finds the DataRow by the Id cell; Rows.Find needs the grid table's primary key to be
            ' that id.
            ist.UpdateDataRowInterogare(IcgCMedicale.dtGrid.Rows.Find(rowCMed.Cells("ConcediiMedicale_Id").Value))
        Next
        ' Repaints the Valid column, because VerificareCMedicale may have changed the flags.
        SetColorValidare()
        If ErrMessageCMed <> "" Then
            If MesajShow Then MessageBox.Show(ErrMessageCMed, "Certificate invalide", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            lblErrCMedicale.Visible = True
            lblErrCMedicale.Text = ErrMessageCMed
            ErrMessageCMed = ""
            ' Clearing CMRanterior makes the next run's first message start with a heading, even
            ' for the same certificate.
            CMRanterior = ""
            Exit Sub
        End If
        lblErrCMedicale.Visible = False
        lblErrCMedicale.Text = ""
        MsgBox("Au fost recalculate un număr de " & NrCMedCalc & " certificate medeicale.")
    End Sub
    ''' <summary>
    ''' Checks one certificate row and returns True only when no rule fails; each failure adds a
    ''' message under CMRow. As side effects it copies the initial certificate's fields into the
    ''' CMInitial_ cells and sets ConcediiMedicale_PrimaZiCM: the row's own start for an initial
    ''' certificate, the inherited first day for a continuation. It also stores the verdict in
    ''' ConcediiMedicale_Valid and pushes the row only when the verdict changes.
    ''' </summary>
    Public Function VerificareCMedicale(DataGridRow As DataGridViewRow) As Boolean
        Dim rW = DataGridRow.Cells
        Dim idSalariat As Integer = CInt(rW("ConcediiMedicale_IdSalariat").Value)
        Dim IdInt As Integer = CInt(rW("ConcediiMedicale_Id").Value)
        Dim IdTipCM As Integer = CInt(rW("ConcediiMedicale_IdTipConcediuMedical").Value)
        Dim CMInitial As Boolean = CType(rW("ConcediiMedicale_Initial").Value, Boolean)
        Dim cmSerie As String = CStr(rW("ConcediiMedicale_Serie").Value)
        Dim cmNumar As String = CStr(rW("ConcediiMedicale_Numar").Value)
        ' Zero means the row names no initial certificate. CInt throws on DBNull, so the column
        ' must always hold a number.
        Dim cmIdCMedInit As Integer = CInt(rW("ConcediiMedicale_IdCertificatInitial").Value)
        Dim CMNRInit, IdSalCMedInit, IdBoalaInit As Integer
        Dim serieCMedInit, numarCMedInit As String
        Dim dataStartInit, dataStopInit As Date
        ' The CMInitial_ columns are joined when the grid is filled: for an initial certificate in
        ' the grid (added or changed since) they are taken from its row.
        Dim drCMInit As DataRow = IcgCMedicale.dtGrid.Rows.Find(cmIdCMedInit)
        If Not IsNothing(drCMInit) Then
            For Each camp As String In {"IdSalariat", "Serie", "Numar", "DataStart", "DataStop", "IdBoala", "IdTipConcediuMedical", "PrimaZiCM"}
                rW("CMInitial_" & camp).Value = drCMInit("ConcediiMedicale_" & camp)
            Next
        End If
        ' These locals keep their defaults (0, Nothing, Date.MinValue) when the initial
        ' certificate's columns are empty.
        If Not IsDBNull(rW("CMInitial_IdSalariat").Value) Then IdSalCMedInit = CInt(rW("CMInitial_IdSalariat").Value)
        If Not IsDBNull(rW("CMInitial_Serie").Value) Then serieCMedInit = CStr(rW("CMInitial_Serie").Value)
        If Not IsDBNull(rW("CMInitial_Numar").Value) Then numarCMedInit = CStr(rW("CMInitial_Numar").Value)
        If Not IsDBNull(rW("CMInitial_DataStart").Value) Then dataStartInit = CDate(rW("CMInitial_DataStart").Value)
        If Not IsDBNull(rW("CMInitial_DataStop").Value) Then dataStopInit = CDate(rW("CMInitial_DataStop").Value)
        If Not IsDBNull(rW("CMInitial_IdBoala").Value) Then IdBoalaInit = CInt(rW("CMInitial_IdBoala").Value)
        If Not IsDBNull(rW("CMInitial_IdTipConcediuMedical").Value) Then CMNRInit = CInt(rW("CMInitial_IdTipConcediuMedical").Value)
        Dim codDoi As String
        If Not IsDBNull(rW("ConcediiMedicale_CodDoi").Value) Then codDoi = CStr(rW("ConcediiMedicale_CodDoi").Value) Else codDoi = ""
        Dim dataEmitere As Date = CDate(rW("ConcediiMedicale_DataEmitere").Value)
        Dim dataStart As Date = CDate(rW("ConcediiMedicale_DataStart").Value)
        Dim dataStop As Date = CDate(rW("ConcediiMedicale_DataStop").Value)
        Dim IdBoalaCMed As Integer = CInt(rW("ConcediiMedicale_IdBoala").Value)
        Dim numarZile As Integer = CInt(rW("ConcediiMedicale_NumarZile").Value)
        Dim NrAvizMedic As String = ist.getStringValue(rW("ConcediiMedicale_NrAvizMedic").Value)
        Dim cnpCopil As String = ist.getStringValue(rW("ConcediiMedicale_CNPCopil").Value)
        Dim NumeMedic As String = ist.getStringValue(rW("ConcediiMedicale_NumeMedic").Value)
        Dim ConventieMedic As String = ist.getStringValue(rW("ConcediiMedicale_ConventieMedic").Value)
        Dim Obs As String = ist.getStringValue(rW("ConcediiMedicale_Observatii").Value)
        Dim CasaAsig As String = CStr(rW("ConcediiMedicale_CasaAsigurari").Value)

        ' Heading of the form "series number/issue date". AddToMessageCMed groups messages under
        ' it, and it is cleared before returning.
        CMRow = cmSerie & " " & cmNumar & "/" & CStr(dataEmitere)

        Dim Valid As Boolean = True
        ' Start and stop must fall in the same month and year; for example, the 28th to the 3rd of
        ' the next month fails. CalculCM divides the monthly figures only by the working days of
        ' the start's month.
        If (dataStart.Month <> dataStop.Month) Or (dataStart.Year <> dataStop.Year) Then
            AddToMessageCMed("Prima Zi și Ultima Zi nu pot fi în luni diferite")
            Valid = False
        End If

        ' Types 5 and 6 need ConcediiMedicale_CodDoi. A DBNull code was turned into an empty
        ' string above, so it fails here as well.
        If ((IdTipCM = 5) Or (IdTipCM = 6)) And (codDoi = "") Then
            If IdTipCM = 6 Then
                AddToMessageCMed("Certificatul medical  nu are Cod urgenţă medico-chirurgicală")
            Else
                AddToMessageCMed("Certificatul medical  nu are CCod boală infectocontagioasă")
            End If
            Valid = False
        End If

        ' Stays Date.MinValue unless a continuation inherits a first day, which limits the 90-day
        ' check below to continuations.
        Dim PrimaZiCM As Date
        ' An initial certificate must not point to another one and becomes its own leave's first
        ' day. A continuation must point to a certificate of the same employee, start the day
        ' after that one stops, and share its IdBoala.
        If CMInitial = True Then
            If cmIdCMedInit > 0 Then
                AddToMessageCMed("Serie/Număr inițiale NU se completează pentru cetificatele cu statut ""Inițial""")
                Valid = False
            Else
                rW("ConcediiMedicale_PrimaZiCM").Value = dataStart
            End If
        Else
            If cmIdCMedInit = 0 Then
                AddToMessageCMed("Serie/Număr inițiale TREBUIE completate pentru cetificatele cu statut ""În Continuare""")
                Valid = False
            Else
                If idSalariat <> IdSalCMedInit Then
                    AddToMessageCMed("Certificatul ""Inițial"" aparține unui alt angajat")
                    Valid = False
                End If
                ' For example, an initial certificate ending on the 15th requires the continuation
                ' to start on the 16th; a gap and an overlap both fail.
                If dataStopInit.AddDays(1) <> dataStart Then
                    AddToMessageCMed("Între ultima zi a certificatului ""Inițial"" și prima zi a certificatului ""În continuare"" este o diferență mai mare de o zi")
                    Valid = False
                End If
                If IdBoalaCMed <> IdBoalaInit Then
                    AddToMessageCMed("Codul Bolii certificatului ""În continuare"" trebuie sa coincidă cu cele ale certificatului ""Inițial""")
                    Valid = False
                End If
                ' A continuation inherits the leave's first day, so stage and base are measured
                ' from the start of the whole leave; one whose initial names no certificate keeps
                ' its own.
                If Not IsDBNull(rW("CMInitial_PrimaZiCM").Value) Then
                    rW("ConcediiMedicale_PrimaZiCM").Value = rW("CMInitial_PrimaZiCM").Value
                    PrimaZiCM = CDate(rW("ConcediiMedicale_PrimaZiCM").Value)
                End If
            End If
        End If
        If IdTipCM = 7 And Obs = "" Then
            AddToMessageCMed("Pentru codul ""07-Carantină"" trebuie completată rubrica ""Observații"" cu numarul certificatului eliberat de organele de specialitate ale directiilor de sănătate publica judetene, respectiv a municipiului Bucuresti, şi durata perioadei de carantina. ")
            Valid = False
        End If
        If IdTipCM = 10 And NrAvizMedic = "" Then
            AddToMessageCMed("Pentru codul ""10 – Reducerea cu 1/4 a duratei normale de lucru"" trebuie completată rubrica ""Avizul medicului expert"" numarul şi data avizului dat de medicul expert al asigurărilor sociale. Totodata, se vor mentiona şi numele, prenumele şi codul de parafa al medicului expert care a avizat.")
            Valid = False
        End If
        ' A continuation without its initial certificate has no first day, so no stage to check.
        If Not IsDBNull(rW("ConcediiMedicale_PrimaZiCM").Value) Then ValidareStagiu(Valid, IdTipCM, rW)

        ' Measures from the leave's first day to this certificate's stop. A stop 90 days after the
        ' first day, i.e. 91 calendar days of leave, already requires NrAvizMedic.
        If PrimaZiCM > Date.MinValue AndAlso PrimaZiCM < dataStart Then
            If (dataStop.Subtract(PrimaZiCM).Days >= 90) AndAlso (NrAvizMedic = "") Then
                AddToMessageCMed("Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS")
                Valid = False
            End If
        End If

        ' The flag is written, and the row pushed through UpdateGridConcedii, only when the
        ' verdict differs from the value already stored.
        If ist.getBoolValue(rW("ConcediiMedicale_Valid").Value) <> Valid Then
            rW("ConcediiMedicale_Valid").Value = Valid
            UpdateGridConcedii(DataGridRow)
        End If
        ' Clearing the heading keeps messages raised later, for example by SetMsgStagiu, from
        ' being filed under this certificate.
        CMRow = ""
        Return Valid
    End Function
    ''' <summary>
    ''' Runs VerificareStagiu for the row and returns its text prefixed with the row's series and
    ''' number. oKValidare is set to False only when the stage is not met; it is never set to True,
    ''' so a caller must start it at True to read it as a verdict.
    ''' </summary>
    Private Function ValidareStagiu(ByRef oKValidare As Boolean, ByVal idTipCMed As Integer, ByVal dgvCells As DataGridViewCellCollection) As String
        Dim msg As String = ""
        VerificareStagiu(oKValidare, dgvCells, msg)
        Dim strR As String = CStr(dgvCells("ConcediiMedicale_Serie").Value) & " " & CStr(dgvCells("ConcediiMedicale_Numar").Value) & ":" & vbNewLine
        Return strR & msg
    End Function
    ''' <summary>
    ''' Compares the days recorded in SalVenituriIstoric for the twelve whole months before the
    ''' leave's month with the minimum from GetSatgiulegal, and builds msg. Missing months are
    ''' inserted first, so this check writes to the database. The six-month sum only changes the
    ''' wording; the verdict rests on the twelve-month sum. When the minimum is -1 nothing is
    ''' checked and okValidare is left alone.
    ''' </summary>
    Public Sub VerificareStagiu(ByRef okValidare As Boolean, ByRef dgvCells As DataGridViewCellCollection, ByRef msg As String)
        Dim PrimaZiCM As Date = CDate(dgvCells("ConcediiMedicale_PrimaZiCM").Value)
        Dim IdTipCM As Integer = CInt(dgvCells("ConcediiMedicale_IdTipConcediuMedical").Value)
        Dim SatgiulegalNZL As Integer = 0
        Dim nrZile12 As Integer = 0
        Dim nrZile6 As Integer = 0

        ' 12 luni
        Dim PerioadaConversie As New isDateTime(PrimaZiCM.AddDays(-1 * PrimaZiCM.Day + 1).AddMonths(-12), PrimaZiCM.AddDays(-1 * PrimaZiCM.Day + 1).AddDays(-1))

        ' 6 luni
        Dim Per6luni As New isDateTime(PrimaZiCM.AddDays(-1 * PrimaZiCM.Day + 1).AddMonths(-6), PrimaZiCM.AddDays(-1 * PrimaZiCM.Day + 1).AddDays(-1))

        ' The windows above run from the 1st of the month twelve (or six) months back to the last
        ' day of the month before the leave's month. For a first day on the 17th of a month, the
        ' twelve-month window is the 1st of that month a year earlier through the previous month's
        ' last day.
        SatgiulegalNZL = GetSatgiulegal(PrimaZiCM, IdTipCM)
        Dim IdSal As Integer = CInt(dgvCells("ConcediiMedicale_IdSalariat").Value)

        '########################################################################
        '#############################################################
        '############################# Update tabel istoric
        ' Cand salariatul este nou sau nu avem perioada de 12 luni necesara
        ' trebuie completată manual în interfață
        ' Ca sa nu obligam utilizatorul sa adauge manual fiecare luna, adaugam 
        ' automat randurile lipsa.
        Dim tSVistoric12 As New DataTable("SalVenituriIstoric")
        ' Filter text for ist.FillTable: history rows are matched by IdFisa and by their Data
        ' value, compared as strings in the DataHandPunct format of GetDateForSQL.
        Dim stringSQL12 As String = "IdSalariat ='" & IdFisa & "' AND Data >= '" & _
                ist.GetDateForSQL(PerioadaConversie.PrimaZi, Utile._ReturnDateTime.DataHandPunct) & "' " & _
                " AND Data <= '" & ist.GetDateForSQL(PerioadaConversie.UltimaZi, Utile._ReturnDateTime.DataHandPunct) & "' "
        ist.FillTable(tSVistoric12, stringSQL12, True)
        ' Fewer than twelve rows means some month lacks a row, so each month is checked on its own
        ' below.
        If tSVistoric12.Rows.Count < 12 Then
            ' Add inregistrari lipsa
            Dim i As DateTime = PerioadaConversie.UltimaZi.AddDays(1).AddMonths(-1)
            While i >= PerioadaConversie.PrimaZi
                Dim PrimaZiLuna1 As String = ist.GetDateForSQL(i, Utile._ReturnDateTime.DataHandPunct)
                Dim stringSQLExist As String = "IdSalariat ='" & IdFisa & "' AND Data = '" & PrimaZiLuna1 & "'"
                ' A per-month existence query; a result of 0 is taken to mean the month has no
                ' row.
                Dim sqlExec As Integer = CInt(ist.ExecuteScalarSQL("SalVenituriIstoric", Utile._SelectScalar.Id, "*",
                                                              stringSQLExist))
                If sqlExec = 0 Then
                    Dim Luna As String = isdt.DataText(i, True, True)
                    Dim Per3x0 As isDateTime = New isDateTime(i,
                          i.AddMonths(1).AddDays(-1))
                    ' Inserted months get a new id from GetNewId, the month's working days as
                    ' NrZile and zero for every income column. They therefore count fully towards
                    ' the stage until someone edits them in the history grid.
                    ist.InsertSQL("SalVenituriIstoric",
                                  New String() {"Id", "IdSalariat", "Denumire", "Data", "NrZile", "SalTarifar", "MedTarifar", "VenitTotal", "MediVenit"},
                          New String() {ist.GetNewId("AddIstoricV6").ToString(), IdFisa.ToString, Luna, PrimaZiLuna1, CStr(Per3x0.NrZileLucratoare), "0", "0", "0", "0"})
                End If
                i = i.AddMonths(-1)
            End While
            ' Reloads the table so the sum below includes the months just inserted.
            ist.FillTable(tSVistoric12, stringSQL12, True)
        End If

        '########################################################################

        Dim tSVistoric6 As New DataTable("SalVenituriIstoric")
        Dim stringSQL6 As String = "IdSalariat ='" & IdFisa & "' AND Data >= '" & _
                ist.GetDateForSQL(Per6luni.PrimaZi, Utile._ReturnDateTime.DataHandPunct) & "' " & _
                " AND Data <= '" & ist.GetDateForSQL(Per6luni.UltimaZi, Utile._ReturnDateTime.DataHandPunct) & "' "
        ist.FillTable(tSVistoric6, stringSQL6, True)

        ' Compute returns DBNull for a table with no rows, which CInt rejects. After the inserts,
        ' every month of both windows has a row.
        nrZile12 = CInt(tSVistoric12.Compute("SUM(NrZile)", ""))
        nrZile6 = CInt(tSVistoric6.Compute("SUM(NrZile)", ""))

        ' Worked case: minimum 132, twelve-month sum 140 and six-month sum 120 is met, and gets
        ' the "extension into the last 12 months" wording because 120 < 132.
        Dim rezultat As Boolean = (nrZile12 >= SatgiulegalNZL)
        If True = (SatgiulegalNZL = -1) Then
            msg = "Tipul certificatului  nu necesită stagiu de cotizare"
        ElseIf True = rezultat Then
            msg = "Stagiul de asigurare ESTE realizat" & If(nrZile6 < SatgiulegalNZL, " cu extensie în ultimile 12 luni", " în ultimile 6 luni") & ": " & vbNewLine & _
                  "   -Stagiu minim de asigurare cf. OUG 158/2005: " & SatgiulegalNZL & vbNewLine & _
                  "   -Stagiul realizat în ultimile 12 luni: " & nrZile12 & vbNewLine & _
                  "   -Stagiul realizat în ultimile 6 luni: " & nrZile6

        ElseIf Not rezultat Then
            msg = "Stagiul de asigurare NU ESTE realizat. " & vbNewLine & _
                  "   -Stagiu minim de asigurare: " & SatgiulegalNZL & vbNewLine & _
                  "   -Stagiul salariatului: " & nrZile12 & vbNewLine & _
                  "   -Solicitati eventuale adeverințe și completați tabelul ""Istoric venituri"" cu datele necesare."
            ' Only the not-met case reports an error and clears okValidare.
            AddToMessageCMed(msg)
            okValidare = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the minimum number of recorded days a certificate type needs, or -1 when none is
    ''' required. Its first branch also stores the date in the shared PrimaZiConcediu field.
    ''' </summary>
    Private Function GetSatgiulegal(ByVal PrimaZiCM As Date, ByVal idTipCMed As Integer) As Integer
        Dim NZLReturnCM As Integer
        ' Select Case True takes the first branch that holds. From 1 Oct 2018 the listed types
        ' return -1 and the others get the working days of the six months before the leave's
        ' month. From July through September 2018, types 8, 9 and 15 need 22 days and the rest need
        ' 132. Before July 2018 every type needs 22. Other dates reach Case Else and return -1.
        Select Case True

            Case PrimaZiCM >= ist.GetData(1, 10, 2018)
                PrimaZiConcediu = PrimaZiCM
                If (((idTipCMed = 5) Or (idTipCMed = 51) Or (idTipCMed = 6) Or (idTipCMed = 7) Or _
                    (idTipCMed = 12) Or (idTipCMed = 14) Or (idTipCMed = 15))) Then
                    NZLReturnCM = -1
                Else
                    ' For example, a leave starting in the 4th month counts the working days from
                    ' the 1st of the 10th month of the previous year to the last day of the 3rd
                    ' month.
                    NZLReturnCM = New isDateTime(PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-6), _
                                             PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddDays(-1)).NrZileLucratoare
                End If

            Case (PrimaZiCM >= ist.GetData(1, 7, 2018)) And (PrimaZiCM < ist.GetData(1, 10, 2018))
                If ((PrimaZiCM < ist.GetData(1, 7, 2018)) Or (idTipCMed = 8) Or (idTipCMed = 9) Or (idTipCMed = 15)) Then
                    NZLReturnCM = 22
                Else
                    NZLReturnCM = 132
                End If

            Case PrimaZiCM < ist.GetData(1, 7, 2018)
                NZLReturnCM = 22

            Case Else
                MsgBox("CM stagiu Siuatie netratata")
                NZLReturnCM = -1
        End Select
        Return NZLReturnCM
    End Function
    ''' <summary>
    ''' Computes one certificate's day split, average daily income and amounts, then writes them
    ''' into the row through SetVariabileCMedicale. It expects VerificareCMedicale to have run
    ''' first, because a continuation reads the initial row's ConcediiMedicale_PrimaZiCM from the
    ''' grid table. dataCM selects the fiscal parameters; CalculCMedicale passes the certificate's
    ''' start.
    ''' </summary>
    Public Sub CalculCM(ByVal DataGridRow As DataGridViewRow, ByVal dataCM As Date)
        Dim rowGrid = DataGridRow.Cells
        ' Clears the shared fields so nothing from the previous row carries over into this one.
        ResetVariabileCM(rowGrid)
        Dim CMInitial As Boolean = CType(rowGrid("ConcediiMedicale_Initial").Value, Boolean)
        IdTipCMed = CInt(rowGrid("ConcediiMedicale_IdTipConcediuMedical").Value)
        PrimaZiCerificat = CDate(rowGrid("ConcediiMedicale_DataStart").Value)
        UltimaZiCertificat = CDate(rowGrid("ConcediiMedicale_DataStop").Value)
        Dim NumCMed As String = CStr(rowGrid("ConcediiMedicale_Numar").Value)
        Dim SerieCMed As String = CStr(rowGrid("ConcediiMedicale_Serie").Value)

        ' The calendar month of the certificate's start, from its 1st to its last day;
        ' VerificareCMedicale requires the whole certificate to fall inside it.
        Dim perLivrareLuna As New isDateTime(PrimaZiCerificat.AddDays(-1 * PrimaZiCerificat.Day + 1), PrimaZiCerificat.AddDays(-1 * PrimaZiCerificat.Day + 1).AddMonths(1).AddDays(-1))

        isc.GetParamFisc(dataCM)
        ' Daily values are the monthly figure divided by that month's working days and rounded to
        ' two decimals; for example, 4400 over 22 days gives 200.00.
        SalMediuBrutZi = Math.Round(isc.pSalMediuBrut / perLivrareLuna.NrZileLucratoare, 2)
        SalMinBrutZi = Math.Round(isc.pSalMin / perLivrareLuna.NrZileLucratoare, 2)

        ' Reads the pensioner flag of the contract in force at the certificate's start; only the
        ' earliest period branch below uses it.
        Dim Pensionar_CMIni As Boolean = CType(isc.GetCMActual(PrimaZiCerificat, IdFisa)("ContractM_Pensionar"), Boolean)

        IdCMedIni = CInt(rowGrid("ConcediiMedicale_IdCertificatInitial").Value)
        ' The percentage is stored as a whole number, so 75 becomes 0.75.
        procentTipCM = CDbl(rowGrid("xCMedTipuri_Valoare").Value / 100)

        Dim drCMInit As DataRow
        ' An initial certificate is its own leave start. A continuation copies the start, series
        ' and number from its initial row, which must be present in IcgCMedicale.dtGrid because
        ' Rows.Find returns Nothing otherwise.
        If IdCMedIni = 0 Then
            PrimaZiConcediu = PrimaZiCerificat
            SerieCMIni = SerieCMed
            NumarCMIni = NumCMed
        Else
            drCMInit = IcgCMedicale.dtGrid.Rows.Find(IdCMedIni)
            PrimaZiConcediu = CType(drCMInit("ConcediiMedicale_PrimaZiCM"), Date)
            SerieCMIni = CType(drCMInit("ConcediiMedicale_SerieCMIni"), String)
            NumarCMIni = CType(drCMInit("ConcediiMedicale_NumarCMIni"), String)
        End If

        ' The first-stage window is 3 calendar days for types 2, 3 and 4 and 5 days for every
        ' other type.
        If New Integer() {2, 3, 4}.Contains(IdTipCMed) Then
            pNRzCalIndS = 3
        Else
            pNRzCalIndS = 5
        End If

        Dim perCMedicale As New isDateTime(PrimaZiCerificat, UltimaZiCertificat)
        ' The window is counted from the leave's first day, not the certificate's: with 5 days and
        ' a leave starting on the 10th, it covers the 10th to the 14th.
        Dim pZile5 As New isDateTime(PrimaZiConcediu, PrimaZiConcediu.AddDays(pNRzCalIndS - 1))

        Dim perCMx5 As isDateTime

        If True Then
            ' Only the part of the certificate inside the window goes to nrzLS and nrzCalS. With a
            ' leave from the 10th and a continuation from the 12th to the 20th, the 12th to 14th
            ' fall in the window and the working days of the 15th to 20th go to nrzLF. A
            ' continuation starting after the 14th gets nrzLS = 0.
            If PrimaZiCerificat <= pZile5.UltimaZi Then
                If UltimaZiCertificat <= pZile5.UltimaZi Then
                    perCMx5 = New isDateTime(PrimaZiCerificat, UltimaZiCertificat)
                Else
                    perCMx5 = New isDateTime(PrimaZiCerificat, pZile5.UltimaZi)
                End If
                nrzLS = perCMx5.NrZileLucratoare
                nrzCalS = perCMx5.NrZileCalendaristice
                nrzLF = perCMedicale.NrZileLucratoare - nrzLS
                nrzCalF = perCMedicale.NrZileCalendaristice - nrzCalS
            Else
                nrzLS = 0
                nrzCalS = 0
                nrzLF = perCMedicale.NrZileLucratoare
                nrzCalF = perCMedicale.NrZileCalendaristice
            End If
        End If
        ' The certificate's calendar days replace the NumarZile value that ResetVariabileCM read
        ' from the row.
        nrzCalCertif = perCMedicale.NrZileCalendaristice
        ' The option row with key 5 chooses the base method: value 1 uses the plain six-month
        ' average in GetBazaCalculCmed, any other value uses the stage-limited twelve-month
        ' average in GetBazaCalculCmed_UNU.
        If ISS.dtOpApp.Rows.Find(5)("Valoare") = 1 Then
            GetBazaCalculCmed(SerieCMed, NumCMed)
        Else
            GetBazaCalculCmed_UNU(SerieCMed, NumCMed, IdTipCMed, PrimaZiConcediu, IdFisa)
        End If
        ' Above twelve daily minimum wages the calculation stops here, before
        ' SetVariabileCMedicale, so the row keeps the values it already had.
        If V6Mzi > SalMinBrutZi * 12 Then
            MsgBox("Caclulul indemnizatiei pentru salarii mai mare de 12 ori salariul minim, calculat eroant. Lipsește algoritm de Segregare salarii minime, studii, ramura construcții, etc.")
            Exit Sub
        End If

        ' Amount = daily average × percentage × working days, passed through ist.RotRON; for
        ' example, 150.00 × 0.75 × 3 = 337.5 before RotRON.
        IndF = ist.RotRON(V6Mzi * procentTipCM * nrzLF)
        IndS = ist.RotRON(V6Mzi * procentTipCM * nrzLS)

        rowGrid("ConcediiMedicale_VenitMediu").Style.ForeColor = GridCMedicale.Columns("ConcediiMedicale_VenitMediu").DefaultCellStyle.ForeColor
        rowGrid("ConcediiMedicale_VenitMediu").Style.SelectionForeColor = GridCMedicale.Columns("ConcediiMedicale_VenitMediu").DefaultCellStyle.SelectionForeColor
        rowGrid("ConcediiMedicale_VenitMediu").ToolTipText = ""
        ' For these types, all days and the whole amount move to the F side and the S side becomes
        ' zero.
        If New Integer() {5, 51, 7, 8, 9, 91, 92, 10, 15, 17}.Contains(IdTipCMed) Then
            IndF = IndF + IndS
            IndS = 0
            nrzLF = nrzLS + nrzLF
            nrzLS = 0
        End If
        IndTotal = IndS + IndF

        ' The contribution bases depend on the period in which the certificate starts, and Select
        ' Case True takes the first branch that matches.
        Select Case True
            Case PrimaZiCerificat >= ist.GetData(1, 1, 2024)
                BazaCAScm = IndS + IndF
                BazaCASScm = IndS + IndF
                BazaCAMcm = IndS
                ' In the latest period the listed types get aCASScm = (IndF + IndS) × paCASS / 100
                ' through RotRON; other types keep the zero set by ResetVariabileCM.
                If New Integer() {1, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 51, 91, 92}.Contains(IdTipCMed) Then
                    aCASScm = ist.RotRON((IndF + IndS) * (isc.paCASS / 100))
                    sCASScm = 0
                End If

            Case (PrimaZiCerificat >= ist.GetData(1, 1, 2018)) And (PrimaZiCerificat <= ist.GetData(31, 12, 2023))
                BazaCAScm = IndS + IndF
                BazaCAMcm = IndS

            ' The earliest period takes the base from 0.35 × the average gross daily wage × all
            ' working days, and computes the S-side amounts from IndS and the percentages in isc.
            ' aSOMAJcm and sSOMAJcm stay zero for a pensioner.
            Case PrimaZiCerificat < ist.GetData(1, 1, 2018)
                BazaCAScm = ist.RotRON(0.35 * SalMediuBrutZi * (nrzLS + nrzLF))
                If Not Pensionar_CMIni Then
                    aSOMAJcm = IndS * (isc.paSOMAJ / 100)
                Else
                    aSOMAJcm = 0
                End If
                sCASScm = IndS * (isc.psCASS / 100)
                If Not Pensionar_CMIni Then
                    sSOMAJcm = IndS * (isc.psSOMAJ / 100)
                Else
                    sSOMAJcm = 0
                End If
                sCCIcm = IndS * (isc.psCCI / 100)
                sCFGCScm = IndS * (isc.psFGCS / 100)
                BazaCFAMBPcm = SalMinBrutZi * (nrzLS + nrzLF)
                sCFAMBPcm = BazaCFAMBPcm * (isc.psCFAMBP / 100)
        End Select
        ' Copies the shared fields into the row; this also refreshes the stage panel.
        SetVariabileCMedicale(rowGrid)

    End Sub
    ''' <summary>
    ''' Sums income (VenitTotal + VenitExtern, with DBNull read as 0) and days over the history rows
    ''' of the six months before the leave's month, skipping months with no income. It then sets
    ''' V6Mzi = V6 / nrzV6, rounded to two decimals away from zero; for example, 26400 over 132 days
    ''' gives 200.00. A month whose NrZile exceeds that month's working days stops the method with
    ''' an error and leaves V6Mzi at 0.
    ''' </summary>
    Private Sub GetBazaCalculCmed(ByVal serie As String, ByVal numar As String)
        Dim tSVistoric As New DataTable("SalVenituriIstoric")
        ' For a leave in the 4th month, the range runs from the 1st of the 10th month of the
        ' previous year to the 1st of the 3rd month. It matches history rows dated on a month's
        ' 1st, as VerificareStagiu inserts them.
        Dim PrimaZiLuna As Date = PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-6)
        Dim LunaAn As Date = PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-1)
        Dim dataStart, dataStop As String
        dataStart = ist.GetDateForSQL(PrimaZiLuna, Utile._ReturnDateTime.DataHandPunct)
        dataStop = ist.GetDateForSQL(LunaAn, Utile._ReturnDateTime.DataHandPunct)

        Dim stringSQL As String = "IdSalariat ='" & IdFisa & "' AND Data >= '" & _
                dataStart & "' " & _
                " AND Data <= '" & dataStop & "'"
        ist.FillTable(tSVistoric, stringSQL, True)
        V6 = 0 : nrzV6 = 0 : V6Mzi = 0
        For Each row As DataRow In tSVistoric.Select("", "Data DESC")
            Dim pdipIstD As Date = CDate(row("Data"))
            ' VenTotal is an Integer, so CInt rounds the summed income to a whole number.
            Dim VenTotal As Integer = CInt(IIf(IsDBNull(row("VenitTotal")), 0, row("VenitTotal")) _
                        + IIf(IsDBNull(row("VenitExtern")), 0, row("VenitExtern")))
            Dim NrZile As Integer = CInt(IIf(IsDBNull(row("NrZile")), 0, row("NrZile")))
            Dim pdipIst As New isDateTime(pdipIstD, pdipIstD.AddMonths(1).AddDays(-1))
            If VenTotal > 0 Then
                If NrZile > pdipIst.NrZileLucratoare Then
                    msgCalculCmed = "Nr. Zile lucrate nu poate fi mai mare decât nr. zile lucrătoare din luna " & ist.GetDataText(pdipIstD, False)
                    AddToMessageCMed(msgCalculCmed)
                    Exit Sub
                Else
                    V6 = V6 + VenTotal
                    nrzV6 = nrzV6 + CInt(row("NrZile"))
                End If
            End If
        Next
        msgCalculCmed = ""
        ' No income or no days leaves V6Mzi at 0, so IndF and IndS come out as 0 and the
        ' certificate gets an error message.
        If V6 > 0 AndAlso nrzV6 > 0 Then
            V6Mzi = Math.Round(V6 / nrzV6, 2, MidpointRounding.AwayFromZero)
            msgCalculCmed = "Venit Total: " & Format(V6, "###,#") &
                "" & vbNewLine & "Nr. Zile lucrate: " & nrzV6 &
                "" & vbNewLine & "Venit mediu: " & Format(V6Mzi, "###,#")
        Else
            AddToMessageCMed("Venituri insuficiente pentru certificatul " & serie & " " & numar)
            msgCalculCmed = "Venituri insuficiente pentru certificatul " & serie & " " & numar
        End If
    End Sub
    ''' <summary>
    ''' Averages over up to twelve months, newest first, taking only as many days as Sder. Sder is
    ''' the minimum from GetSatgiulegal, or the working days of the month before the leave when that
    ''' returns -1. The month that would reach Sder is taken pro rata and ends the loop.
    ''' </summary>
    Private Sub GetBazaCalculCmed_UNU(ByVal serie As String, ByVal numar As String, ByVal IdTipCmed As Integer, ByVal PrimaZiConcediu As Date, ByVal IdSal As Integer)
        Dim PrimaZiLuna As Date = PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-6)
        Dim LunaAn As Date = PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-1)
        Dim dataStart, dataStop As String
        dataStart = ist.GetDateForSQL(PrimaZiLuna, Utile._ReturnDateTime.DataHandPunct)
        dataStop = ist.GetDateForSQL(LunaAn, Utile._ReturnDateTime.DataHandPunct)

        Dim Sder As Integer = GetSatgiulegal(PrimaZiConcediu, IdTipCmed)
        If Sder = -1 Then
            ' For example, a leave in the 4th month uses the working days of the 3rd month.
            Sder = New isDateTime(PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-1), PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddDays(-1)).NrZileLucratoare
        End If
        Dim perBazaCalcul As New isDateTime(PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddMonths(-12), PrimaZiConcediu.AddDays(-1 * PrimaZiConcediu.Day + 1).AddDays(-1))

        Dim tSVistoric As New DataTable("SalVenituriIstoric")
        Dim stringSQL As String = "IdSalariat ='" & IdFisa & "' AND Data >= '" & _
                ist.GetDateForSQL(perBazaCalcul.PrimaZi, Utile._ReturnDateTime.DataHandPunct) & "' " & _
                " AND Data <= '" & ist.GetDateForSQL(perBazaCalcul.UltimaZi, Utile._ReturnDateTime.DataHandPunct) & "' "

        ist.FillTable(tSVistoric, stringSQL, True)
        V6 = 0 : nrzV6 = 0 : V6Mzi = 0
        For Each row As DataRow In tSVistoric.Select("", "Data DESC")
            Dim pdipIstD As Date = CDate(row("Data"))
            Dim VenTotal As Integer = CInt(IIf(IsDBNull(row("VenitTotal")), 0, row("VenitTotal")) _
                        + IIf(IsDBNull(row("VenitExtern")), 0, row("VenitExtern")))
            Dim NrZile As Integer = CInt(IIf(IsDBNull(row("NrZile")), 0, row("NrZile")))
            Dim pdipIst As New isDateTime(pdipIstD, pdipIstD.AddMonths(1).AddDays(-1))
            If VenTotal > 0 Then
                If NrZile > pdipIst.NrZileLucratoare Then
                    msgCalculCmed = "Nr. Zile lucrate nu poate fi mai mare decât nr. zile lucrătoare din luna " & ist.GetDataText(pdipIstD, False)
                    AddToMessageCMed(msgCalculCmed)
                    Exit Sub
                Else
                    ' Worked case with Sder = 132: after 120 days, a month of 21 days with 4200
                    ' income gives nrzx = 12 and adds 12 × 4200 / 21 = 2400. A month that lands
                    ' exactly on 132, such as 110 + 22, also takes this branch and is added whole.
                    If nrzV6 + CInt(row("NrZile")) < Sder Then
                        nrzV6 = nrzV6 + CInt(row("NrZile"))
                        V6 = V6 + VenTotal
                    Else
                        Dim nrzx As Integer = Sder - nrzV6
                        nrzV6 = nrzV6 + nrzx
                        ' V6 is an Integer, so CInt rounds the pro-rated sum.
                        V6 = CInt(V6 + (nrzx * (VenTotal / CInt(row("NrZile")))))
                        Exit For
                    End If
                End If
            End If
        Next
        msgCalculCmed = ""
        ' When there are too few months, the average is still taken over the days found, so nrzV6
        ' can end below Sder.
        If V6 > 0 AndAlso nrzV6 > 0 Then
            V6Mzi = Math.Round(V6 / nrzV6, 2, MidpointRounding.AwayFromZero)
            msgCalculCmed = "Venit Total: " & Format(V6, "###,#") &
                "" & vbNewLine & "Nr. Zile lucrate: " & nrzV6 &
                "" & vbNewLine & "Venit mediu: " & Format(V6Mzi, "###,#")
        Else
            AddToMessageCMed("Venituri insuficiente pentru certificatul " & serie & " " & numar)
            msgCalculCmed = "Venituri insuficiente pentru certificatul " & serie & " " & numar
        End If
    End Sub
    ''' <summary>
    ''' Writes every shared field into the row's cells. It runs after a calculation and, for an
    ''' invalid row, right after ResetVariabileCM; that is why ResetVariabileCM reloads the
    ''' non-amount fields from the same row.
    ''' </summary>
    Private Sub SetVariabileCMedicale(ByVal cells As DataGridViewCellCollection)
        cells("ConcediiMedicale_PrimaZiCM").Value = PrimaZiConcediu
        cells("ConcediiMedicale_SerieCMIni").Value = SerieCMIni
        cells("ConcediiMedicale_NumarCMIni").Value = NumarCMIni
        cells("ConcediiMedicale_NrZileS").Value = nrzLS
        cells("ConcediiMedicale_NrZileF").Value = nrzLF
        cells("ConcediiMedicale_NumarZile").Value = nrzCalCertif
        cells("ConcediiMedicale_VenitBaza").Value = V6
        cells("ConcediiMedicale_ZileBaza").Value = nrzV6
        cells("ConcediiMedicale_VenitMediu").Value = V6Mzi
        cells("ConcediiMedicale_IndS").Value = IndS
        cells("ConcediiMedicale_IndF").Value = IndF
        cells("ConcediiMedicale_aCAScm").Value = aCAScm
        cells("ConcediiMedicale_aCASScm").Value = aCASScm
        cells("ConcediiMedicale_aSOMAJcm").Value = aSOMAJcm
        cells("ConcediiMedicale_sCAScm").Value = sCAScm
        cells("ConcediiMedicale_sCASScm").Value = sCASScm
        cells("ConcediiMedicale_sCFAMBPcm").Value = sCFAMBPcm
        cells("ConcediiMedicale_sSOMAJcm").Value = sSOMAJcm
        cells("ConcediiMedicale_sCCIASScm").Value = sCCIcm
        cells("ConcediiMedicale_sCFGCScm").Value = sCFGCScm
        cells("ConcediiMedicale_BazaCAScm").Value = BazaCAScm
        cells("ConcediiMedicale_BazaCASScm").Value = BazaCASScm
        cells("ConcediiMedicale_BazaCAMcm").Value = BazaCAMcm
        cells("ConcediiMedicale_BazaCFAMBPcm").Value = BazaCFAMBPcm

        ' Replaces the row's remarks with the base calculation text, or after a reset with the
        ' remarks that were read back.
        cells("ConcediiMedicale_Observatii").Value = msgCalculCmed

        ' Refreshes txtStagiu for the current row, which may not be the row just written.
        SetMsgStagiu()
    End Sub
#End Region

#Region "Form verificari"
    ''' <summary>
    ''' Walks the employee's contract clauses in Id order and returns the first broken rule, or an
    ''' empty string. The first clause must be type 61. A later start date, when set, must come
    ''' after the previous one and, for types 61 and 62, fall in a later month. A type 62 clause
    ''' must start on the 1st. Type 61 cannot follow 61 or 62, and 62 or 63 cannot follow 63. For
    ''' clauses above 61 it also sets DataFinal values, and flags the rows it changed.
    ''' </summary>
    Public Function VerificareCalculCMunca() As String
        Dim ValidareOK As String
        Dim rwPrec As DataRow = Nothing
        Dim ListId As New List(Of Integer)
        ' Clauses are ordered by Id, not by date, so they must be entered in the order in which
        ' they take effect.
        For Each rwActual As DataRow In icgCMunca.dtGrid.Select("ContractM_IdSalariat=" & IdFisa, "ContractM_Id ASC")
            If IsNothing(rwPrec) Then
                rwPrec = rwActual
                If CInt(rwActual("ContractM_IdTipClauzaCM")) <> 61 Then ' Prima clauza a contractului din grid
                    Return "Primul contract trebuie sa fie de tipul ""Contract de bază"""
                End If
            Else
                If Not IsDBNull(rwActual("ContractM_dataIni")) Then
                    If CDate(rwPrec("ContractM_dataIni")) >= CDate(rwActual("ContractM_dataIni")) Then
                        Return "Data de începere trebuie să fie luna ulterioară datei de începere anterioare:" & vbNewLine _
                    & rwPrec("ContractM_Denumire").ToString & "/" & FormatDateTime(CDate(rwPrec("ContractM_dataIni")), vbGeneralDate) & " => " _
                    & rwActual("ContractM_Denumire").ToString & "/" & FormatDateTime(CDate(rwActual("ContractM_dataIni")), vbGeneralDate)
                    End If
                    Select Case CInt(rwActual("ContractM_IdTipClauzaCM"))
                        Case 61, 62 ' Situatiile in care clauza curenta este Contract de Baza, Act Aditional
                            If CDate(rwPrec("ContractM_dataIni")).Month = CDate(rwActual("ContractM_dataIni")).Month _
                            And CDate(rwPrec("ContractM_dataIni")).Year = CDate(rwActual("ContractM_dataIni")).Year Then
                                Return "Data de începere trebuie să fie luna ulterioară actului anterior:" & vbNewLine _
                             & rwPrec("ContractM_Denumire").ToString & "/" & FormatDateTime(CDate(rwPrec("ContractM_dataIni")), vbGeneralDate) & " => " _
                             & rwActual("ContractM_Denumire").ToString & "/" & FormatDateTime(CDate(rwActual("ContractM_dataIni")), vbGeneralDate)
                            ElseIf (CInt(rwActual("ContractM_IdTipClauzaCM")) = 62) And (CDate(rwActual("ContractM_dataIni")).Day <> 1) Then
                                Return "Data de începere a actului adițional trebuie să fie prima zi din luna:" & vbNewLine _
                             & rwActual("ContractM_Denumire").ToString & "/" & FormatDateTime(CDate(rwActual("ContractM_dataIni")), vbGeneralDate) _
                             & vbNewLine & "Dacă aveți modificări de salariu în cursul lunii, pentru luna în care s-a modificat salariul calculați diferența și adăugați-o la <Alte Venituri> "
                            End If

                    End Select

                    Select Case CInt(rwPrec("ContractM_IdTipClauzaCM"))
                        Case 61, 62
                            If CInt(rwActual("ContractM_IdTipClauzaCM")) = 61 Then
                                Return "Contractul " & rwActual("ContractM_Denumire").ToString & " nu poate fi ""Contract de bază"". Se permite ""Act adițional"" sau ""încetare""."
                            End If
                        Case 63
                            If CInt(rwActual("ContractM_IdTipClauzaCM")) = 62 _
                          Or CInt(rwActual("ContractM_IdTipClauzaCM")) = 63 Then
                                Return "Contractul " & rwActual("ContractM_Denumire").ToString & " nu poate fi ""Act aditional"" sau ""încetare"". Se permite ""Contract de bază""."
                            End If
                    End Select

                    If CInt(rwActual("ContractM_IdTipClauzaCM")) > 61 Then

                        ' dace exista sau nu o "Dată Final" in contractul anterior
                        'daca nu e egala cu dataIni din actul curent inchid din zi in zi, contractul anterior
                        If IsDBNull(rwPrec("ContractM_DataFinal")) Then
                            ' For example, an addendum starting on the 1st of a month sets the
                            ' previous clause's DataFinal to the last day of the month before.
                            rwPrec("ContractM_DataFinal") = CDate(rwActual("ContractM_dataIni")).AddDays(-1)
                            ListId.Add(CInt(rwPrec("ContractM_Id")))
                        Else
                            If CDate(rwPrec("ContractM_DataFinal")) <> CDate(rwActual("ContractM_dataIni")).AddDays(-1) Then
                                rwPrec("ContractM_DataFinal") = CDate(rwActual("ContractM_dataIni")).AddDays(-1)
                                ListId.Add(CInt(rwPrec("ContractM_Id")))
                            End If
                        End If
                        ' Daca avem incetare de contract rw[Dataini]|DataFinale
                        If CInt(rwActual("ContractM_IdTipClauzaCM")) = 63 Then
                            rwActual("ContractM_DataFinal") = rwActual("ContractM_dataIni")
                            ListId.Add(CInt(rwActual("ContractM_Id")))
                        End If

                    End If

                End If

                rwPrec = rwActual
            End If
        Next
        ' Reports each clause whose DataFinal was set above to icgCMunca.CellEditat through its Id
        ' cell.
        For Each R As DataGridViewRow In GridCMunca.Rows
            If ListId.Contains(CInt(R.Cells("ContractM_Id").Value)) Then
                icgCMunca.CellEditat(R.Cells("ContractM_Id"))
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Rejects changed leave rows that start on or before the last day of the month of the latest
    ''' closed pay statement (Editabil=0, newest dataStat first). Rows with SalCO_idObiectTipuri 4
    ''' also need a ContractM clause of type 63 dated the last day of the month before the row's
    ''' DataFinal month. Returns the first message, or an empty string when there is no closed
    ''' statement or nothing fails.
    ''' </summary>
    Public Function VerificareCO_DataStat() As String
        Dim tStatePlata As New DataTable("StatePlata")
        ist.FillTable(tStatePlata, "Editabil=0 ORDER BY dataStat DESC", True)
        If tStatePlata.Rows.Count = 0 Then
            Return ""
        End If

        Dim DataBlocaj, DataBlocajultimaZiLuna As DateTime
        DataBlocaj = CDate(tStatePlata.Rows(0)("DataStat"))

        ' For a statement dated on the 1st of a month, the lock runs to that month's last day.
        DataBlocajultimaZiLuna = DataBlocaj.AddMonths(1).AddDays(-1)

        For Each IdInt As Integer In icgCO.arrModifRows
            Dim DataDeLa As Date = CDate(icgCO.dtGrid.Rows.Find(IdInt)("SalCO_DataIni"))
            If DataDeLa <= DataBlocajultimaZiLuna Then
                Return "Nu pot fi modificate concedii cu Data intrării în vigoare mai devreme decât data unui stat de plată închis. " & vbNewLine & DataBlocajultimaZiLuna
            End If
            If icgCO.dtGrid.Rows.Find(IdInt)("SalCO_idObiectTipuri") = 4 Then
                Dim dataColab As Date = CDate(icgCO.dtGrid.Rows.Find(IdInt)("SalCO_DataFinal"))
                ' Subtracting the day number gives the previous month's last day; a leave ending
                ' on the 10th needs the clause on the last day of the month before.
                dataColab = dataColab.AddDays(-1 * dataColab.Day)
                ' The clause is looked up in ContractM by type and date only.
                Dim dtContractColab As New isDataTable("ContractM", "IdTipClauzaCM=63 AND dataIni = '" & ist.GetDateForSQL(dataColab, Utile._ReturnDateTime.DataHandPunct) & "'", "")
                If dtContractColab.DataTable.Rows.Count = 0 Then
                    Return "Pentru fiecare Concediu Creștere Copil " & vbNewLine _
                        & "trebuie să existe o clauză de încetare a Contractului de Muncă" & vbNewLine _
                        & "cu data încetare egală cu ultima zi din ultima lună întreagă a Concediului: " & dataColab & vbNewLine _
                        & vbNewLine _
                        & "În contracte de muncă, adăugați încetare contract cu data de " & dataColab & " și Contract de bază începând cu ziua în care se reia activitatea"
                End If

            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Applies the same closed-statement lock to changed medical certificates, tested on their
    ''' start date.
    ''' </summary>
    Public Function VerificareCM_DataStat() As String
        Dim tState As New DataTable("StatePlata")
        ist.FillTable(tState, "Editabil=0 ORDER BY dataStat DESC", True)
        If tState.Rows.Count = 0 Then
            Return ""
        End If
        Dim DataBlocajultimaZiLuna, DataBlocaj As DateTime
        DataBlocaj = CDate(tState.Rows(0)("DataStat"))
        DataBlocajultimaZiLuna = DataBlocaj.AddMonths(1).AddDays(-1)
        For Each IdInt As Integer In IcgCMedicale.arrModifRows
            If CDate(IcgCMedicale.dtGrid.Rows.Find(IdInt)("ConcediiMedicale_DataSTart")) <= DataBlocajultimaZiLuna Then
                Return "Nu pot fi modificate concedii cu Data intrării în vigoare mai devreme decât data unui stat de plată închis. " & vbNewLine & DataBlocajultimaZiLuna
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Applies the same lock to changed per diem rows, tested on SalDiurna_DataIni.
    ''' </summary>
    Public Function VerificareDiurna_DataStat() As String
        Dim tState As New DataTable("StatePlata")
        ist.FillTable(tState, "Editabil=0 ORDER BY dataStat DESC", True)
        If tState.Rows.Count = 0 Then
            Return ""
        End If
        Dim DataBlocaj, DataBlocajultimaZiLuna As DateTime

        DataBlocaj = CDate(tState.Rows(0)("DataStat"))
        DataBlocajultimaZiLuna = DataBlocaj.AddMonths(1).AddDays(-1)

        For Each IdInt As Integer In icgDiurna.arrModifRows
            If CDate(icgDiurna.dtGrid.Rows.Find(IdInt)("SalDiurna_DataIni")) <= DataBlocajultimaZiLuna Then
                Return "Nu pot fi modificate concedii cu Data intrării în vigoare mai devreme decât data unui stat de plată închis. " & vbNewLine & DataBlocajultimaZiLuna
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Applies the same lock to changed rows of the dependants grid, tested on their start date.
    ''' </summary>
    Public Function VerificarePersIntr_DataStat() As String
        Dim tState As New DataTable("StatePlata")
        ist.FillTable(tState, "Editabil=0 ORDER BY dataStat DESC", True)

        If tState.Rows.Count = 0 Then
            Return ""
        End If

        Dim DataBlocaj, DataBlocajultimaZiLuna As DateTime

        DataBlocaj = CDate(tState.Rows(0)("DataStat"))
        DataBlocajultimaZiLuna = DataBlocaj.AddMonths(1).AddDays(-1)

        For Each IdInt As Integer In IcgPersoaneIntretinere.arrModifRows
            If CDate(IcgPersoaneIntretinere.dtGrid.Rows.Find(IdInt)("SalariatPersoaneIntretinere_DataStart")) <= DataBlocajultimaZiLuna Then
                Return "Nu pot fi modificate persoane întreținere cu data intrării în vigoare mai devreme decât data unui stat de plată închis. " & vbNewLine & DataBlocajultimaZiLuna
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Applies the same lock to changed additional income rows, tested on their month.
    ''' </summary>
    Public Function VerificareVenSup_DataStat() As String
        Dim tState As New DataTable("StatePlata")
        ist.FillTable(tState, "Editabil=0 ORDER BY dataStat DESC", True)
        If tState.Rows.Count = 0 Then
            Return ""
        End If

        Dim DataBlocaj, DataBlocajultimaZiLuna As DateTime

        DataBlocaj = CDate(tState.Rows(0)("DataStat"))
        DataBlocajultimaZiLuna = DataBlocaj.AddMonths(1).AddDays(-1)

        For Each IdInt As Integer In IcgVenSup.arrModifRows
            If CDate(IcgVenSup.dtGrid.Rows.Find(IdInt)("SalAlteVenituri_Luna")) <= DataBlocajultimaZiLuna Then
                Return "Nu pot fi modificate venituri suplimentare cu data acordării mai devreme decât data unui stat de plată închis. " & vbNewLine & DataBlocajultimaZiLuna
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Appends a numbered message under a heading for the certificate in CMRow. A new heading, with
    ''' numbering back at 1 and a blank line before it, starts whenever CMRow differs from the last
    ''' heading used. For example, two failures on one certificate produce its heading followed by
    ''' items 1 and 2; a failure on the next certificate starts again at 1.
    ''' </summary>
    Public Sub AddToMessageCMed(ByVal mesaj As String)
        If CMRow <> CMRanterior Then
            CMRanterior = CMRow
            NrErr = 1
            If ErrMessageCMed = "" Then
                ErrMessageCMed = "Certificatul " & CMRow & vbNewLine _
                    & "    " & NrErr & "-" & mesaj
            Else
                ErrMessageCMed = ErrMessageCMed & vbNewLine & vbNewLine & _
                    "Certificatul " & CMRow & vbNewLine _
                    & "    " & NrErr & "-" & mesaj
            End If
        Else
            NrErr += 1
            ErrMessageCMed = ErrMessageCMed & vbNewLine _
                & "    " & NrErr & "-" & mesaj
        End If
    End Sub
    ''' <summary>
    ''' Paints each row's Valid cell green or red from its stored flag, using the same colour for
    ''' text and background whether selected or not, so the cell shows as a solid block. Any
    ''' exception while painting is ignored.
    ''' </summary>
    Private Sub SetColorValidare()
        If GridCMedicale.Rows.Count > 0 Then
            Try
                For Each row As DataGridViewRow In GridCMedicale.Rows
                    If ist.getBoolValue(row.Cells("ConcediiMedicale_Valid").Value) Then
                        row.Cells("ConcediiMedicale_Valid").Style.SelectionBackColor = Color.Green
                        row.Cells("ConcediiMedicale_Valid").Style.BackColor = Color.Green
                        row.Cells("ConcediiMedicale_Valid").Style.SelectionForeColor = Color.Green
                        row.Cells("ConcediiMedicale_Valid").Style.ForeColor = Color.Green
                    Else
                        row.Cells("ConcediiMedicale_Valid").Style.SelectionBackColor = Color.Red
                        row.Cells("ConcediiMedicale_Valid").Style.BackColor = Color.Red
                        row.Cells("ConcediiMedicale_Valid").Style.SelectionForeColor = Color.Red
                        row.Cells("ConcediiMedicale_Valid").Style.ForeColor = Color.Red
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Finds the row's DataRow through the grid's key column, named NumePKint with dots replaced by
    ''' underscores to match the grid's column names, and passes it to ist.UpdateDataRowInterogare.
    ''' </summary>
    Public Sub UpdateGridConcedii(ByVal dgvRow As DataGridViewRow)
        Dim idInt As Integer = CInt(dgvRow.Cells(IcgCMedicale.NumePKint.Replace(".", "_")).Value)
        Dim drInt As DataRow = IcgCMedicale.dtGrid.Rows.Find(idInt)
        ist.UpdateDataRowInterogare(drInt)
    End Sub
    ''' <summary>
    ''' Runs at the start of CalculCM and, for a row that fails validation, just before
    ''' SetVariabileCMedicale.
    ''' </summary>
    Private Sub ResetVariabileCM(ByVal cells As DataGridViewCellCollection)
        IndS = 0 : IndF = 0
        aCAScm = 0
        aCASScm = 0
        aSOMAJcm = 0
        sCAScm = 0
        sCASScm = 0
        sSOMAJcm = 0
        sCCIcm = 0
        sCFGCScm = 0
        sCFAMBPcm = 0
        nrzLS = 0 : nrzLF = 0 : V6 = 0 : nrzV6 = 0 : V6Mzi = 0
        BazaCAScm = 0 : BazaCASScm = 0 : BazaCAMcm = 0 : BazaCFAMBPcm = 0
        ' The rest of what SetVariabileCMedicale writes is the row's own until calculated: its
        ' days, first day (its start when it has none), initial series and number, remarks.
        nrzCalCertif = CInt(cells("ConcediiMedicale_NumarZile").Value)
        PrimaZiConcediu = CDate(If(IsDBNull(cells("ConcediiMedicale_PrimaZiCM").Value), cells("ConcediiMedicale_DataStart").Value, cells("ConcediiMedicale_PrimaZiCM").Value))
        SerieCMIni = ist.getStringValue(cells("ConcediiMedicale_SerieCMIni").Value)
        NumarCMIni = ist.getStringValue(cells("ConcediiMedicale_NumarCMIni").Value)
        msgCalculCmed = ist.getStringValue(cells("ConcediiMedicale_Observatii").Value)
    End Sub
    ''' <summary>
    ''' Shows or hides the income history panel. Showing it rebinds IcgVenit6 to this employee's
    ''' history and sets GridV6, which connects the GridV6 handlers.
    ''' </summary>
    Private Sub ShowPanIstoricV12(ByVal show As Boolean)
        splcCMedicale.Panel2Collapsed = Not show
        If show Then
            IcgVenit6.ispWhereInterogare = "SalVenituriIstoric_IdSalariat=" & IdFisa
            IcgVenit6.ispIdInterogare = 4063
            GridV6 = IcgVenit6.Grid
        End If
    End Sub
#End Region

#Region "Concedii Orezare"
    ''' <summary>
    ''' For each selected leave row with SalCO_idObiectTipuri 1, splits the leave by calendar month.
    ''' For each month that has no closed pay statement, it replaces that month's CO advance rows in
    ''' SalAvansOcazional with one row valued by isc.GetVenitCO. All deletes and inserts share one
    ''' transaction, committed after the last row. On an exception the message is shown and the
    ''' connection closed without a commit.
    ''' </summary>
    Private Sub generareAvansCO()
        Dim cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
        Dim dt As DataTable = Nothing
        Dim str As String = CStr(ISS.dtInterogari.Select("Id=3869")(0)("Valoare"))
        Dim WhereStr As String = " WHERE StatePlata.Editabil<>CAST(1 as BIT)"
        dt = ist.GetTableFromSelect(str & WhereStr) ' Astea sunt state de plata

        Dim dtAngajati As New DataTable("Salariati")
        ' Picks each employee's latest contract that started by today, is still open (DataFinal
        ' today or later, or empty) and is not a termination; only this employee's SalTarifar is
        ' used below.
        str = "SELECT * FROM SalariatiContracte AS SC
            INNER JOIN
                (SELECT  IdSalariat, Max(DataIni) As maxDataIni FROM SalariatiContracte WHERE DataIni<='" & ist.GetDateForSQL(Today, Utile._ReturnDateTime.DataHandPunct) & "' GROUP BY IdSalariat) AS MSC 
            ON SC.DataIni=MSC.maxDataIni and SC.IdSalariat=MSC.IdSalariat 
            WHERE (SC.DataFinal>='" & ist.GetDateForSQL(Today, Utile._ReturnDateTime.DataHandPunct) & "' OR SC.DataFinal IS NULL) AND SC.Tip<>'Încetare Contract'
            ORDER BY SC.Departament, SC.Denumire"
        dtAngajati = ist.GetTableFromSelect(str)

        ' Next free id; each insert uses one more than it and then advances it.
        Dim IdSalAvansOrez As Integer = ist.getIntegerValue(ist.ExecuteScalarSQL("SalAvansOcazional", Utile._SelectScalar.UltimPlusUn, "Id", ""))
        Dim IdTipAvansCO As Integer = ist.getIntegerValue(ist.ExecuteScalarSQL("_Tipuri", Utile._SelectScalar.UltimPlusUn, "Id", "Obiect='AvansOcazional' AND Tip='CO'"))
        If IsNothing(GridCO) Then GridCO = icgCO.Grid
        Dim strCOLinii As New Text.StringBuilder
        Try

            cnn.Open()
            Dim tran As SqlTransaction = cnn.BeginTransaction()
            Dim cmd As New SqlCommand("", cnn, tran)

            For Each rowCO As DataGridViewRow In GridCO.SelectedRows
                If CInt(rowCO.Cells("SalCO_idObiectTipuri").Value) <> 1 Then Continue For

                Dim DataStartCO As Date = CDate(rowCO.Cells("SalCO_DataIni").Value)
                Dim DataStopCO As Date = CDate(rowCO.Cells("SalCO_DataFinal").Value)
                Dim nrZileLucrCO As Integer = CInt(rowCO.Cells("SalCO_nrZileLucr").Value)

                ' Counts the month steps from start to stop: months 3 to 5 of the same year give
                ' 2, and month 11 to month 2 of the next year gives 12 − 11 + 2 = 3. The loop then
                ' visits lunaStart + 1 months.
                Dim lunaStart As Integer = 0
                If DataStopCO.Year = DataStartCO.Year Then
                    lunaStart = DataStopCO.Month - DataStartCO.Month
                ElseIf DataStopCO.Year > DataStartCO.Year Then
                    lunaStart = 12 - DataStartCO.Month + DataStopCO.Month
                End If
                For i As Integer = 0 To lunaStart

                    ' Months that have a closed pay statement are left untouched.
                    If dt.Select("StatePlata_dataStat='" & ist.GetDateForSQL(New Date(DataStartCO.AddMonths(i).Year, DataStartCO.AddMonths(i).Month, 1), Utile._ReturnDateTime.DataHandPunct) & "'").Length > 0 Then
                        Continue For
                    End If

                    Dim primazi As New Date(DataStartCO.AddMonths(i).Year, DataStartCO.AddMonths(i).Month, 1)
                    Dim ultimazi As New Date(DataStartCO.AddMonths(i).Year, DataStartCO.AddMonths(i).Month, Date.DaysInMonth(DataStartCO.AddMonths(i).Year, DataStartCO.AddMonths(i).Month))
                    Dim dataAvans As Date = Nothing, nrzillucr As Integer = 0
                    ' The first month runs from the leave's start to the month's end, or to the
                    ' stop when the leave fits in one month. Middle months are whole, and the last
                    ' month runs from its 1st to the stop. nrzillucr holds the working days of
                    ' that part.
                    If i = 0 AndAlso lunaStart > 0 Then
                        dataAvans = DataStartCO
                        nrzillucr = New isDateTime(dataAvans, New Date(dataAvans.Year, dataAvans.Month, Date.DaysInMonth(dataAvans.Year, dataAvans.Month))).NrZileLucratoare
                    ElseIf i = 0 AndAlso lunaStart = 0 Then
                        dataAvans = DataStartCO
                        nrzillucr = New isDateTime(dataAvans, DataStopCO).NrZileLucratoare
                    ElseIf i > 0 AndAlso lunaStart = i Then
                        dataAvans = primazi
                        nrzillucr = New isDateTime(dataAvans, DataStopCO).NrZileLucratoare
                    ElseIf i > 0 AndAlso lunaStart <> i Then
                        dataAvans = primazi
                        nrzillucr = New isDateTime(dataAvans, New Date(dataAvans.Year, dataAvans.Month, Date.DaysInMonth(dataAvans.Year, dataAvans.Month))).NrZileLucratoare
                    End If

                    Dim tarifar As Integer = 0
                    Dim drAngajat As DataRow() = dtAngajati.Select("IdSalariat=" & IdFisa)
                    If drAngajat.Length > 0 Then
                        tarifar = CInt(drAngajat(0)("SalTarifar"))
                    End If

                    ' The advance comes from isc.GetVenitCO for the whole month, the part's
                    ' working days and the tariff salary, which is 0 when no active contract was
                    ' found.
                    Dim vsv As Decimal = isc.GetVenitCO(IdFisa, New isDateTime(primazi, ultimazi), nrzillucr, tarifar)

                    'Stergerea din istoricul de concedii orezare a inregistrarilor cu Id=idSalOrez >= cu cele ale pontajului
                    str = "DELETE FROM SalAvansOcazional "
                    ' Deleting this employee's CO advances in the month before inserting makes a
                    ' rerun replace the month's advance instead of adding a second one.
                    str &= " WHERE IdSalariat=@IdSalariat And IdTip=@IdTip"
                    str &= " And Data>=@DataIni And Data<=@DataFin"
                    cmd.CommandText = str
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@IdSalariat", IdFisa)
                    cmd.Parameters.AddWithValue("@IdTip", IdTipAvansCO)
                    cmd.Parameters.AddWithValue("@DataIni", primazi)
                    cmd.Parameters.AddWithValue("@DataFin", ultimazi)
                    cmd.ExecuteNonQuery()

                    ' A zero value leaves the month with no advance once the delete has run.
                    If vsv > 0 Then
                        str = " INSERT INTO SalAvansOcazional (Id, IdSalariat, IdTip, Data, Valoare, Detalii) "
                        str &= " VALUES (@Id, @IdSalariat, @IdTip, @Data, @Valoare, @Detalii)"
                        cmd.CommandText = str
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@Id", IdSalAvansOrez + 1)
                        cmd.Parameters.AddWithValue("@IdSalariat", IdFisa)
                        cmd.Parameters.AddWithValue("@IdTip", IdTipAvansCO)
                        cmd.Parameters.AddWithValue("@Data", dataAvans)
                        ' Stored as a whole number; Convert.ToInt32 on a Decimal rounds halves to
                        ' the even neighbour.
                        cmd.Parameters.AddWithValue("@Valoare", Convert.ToInt32(vsv))
                        cmd.Parameters.AddWithValue("@Detalii", "Avans CO - " & nrzillucr & " din " & nrZileLucrCO & " zile")
                        cmd.ExecuteNonQuery()
                        IdSalAvansOrez = IdSalAvansOrez + 1
                        strCOLinii.Append(" - " & nrzillucr & " zile incepand cu " & Format(dataAvans, "dd/MM/yyyy") & Environment.NewLine)
                    End If
                Next

            Next
            tran.Commit()
            cnn.Close()
            If strCOLinii.ToString.Length > 0 Then
                MsgBox("Au fost adaugate cu succes urmatoarele Avansuri CO:" & vbNewLine & strCOLinii.ToString)
                icgAvansOcazional.ispIdInterogare = 755552
            End If

        Catch ex As Exception

            MsgBox(ex.Message)
            cnn.Close()
        End Try

    End Sub
#End Region

#Region "Events"
    '-------------- LOAD ---------------
    Private Sub frmFisaSalariat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '-------------- Tab Selected ---------------
    Private Sub tab_Selected(sender As Object, e As TabControlEventArgs) Handles tab.Selected
        ' Tag marks a tab as initialised, so MyIni runs once per tab for each instance of the
        ' form.
        crrTabPageName = e.TabPage.Name
        If IsNothing(e.TabPage.Tag) Then
            MyIni(crrTabPageName)
            e.TabPage.Tag = 1
        Else
            Exit Sub
        End If
    End Sub

#Region "Concedii Medicale"
    ''' <summary>
    ''' Shared by the recalculation and save buttons. For save, it first selects the rows whose ids
    ''' IcgCMedicale__Saving recorded, adding them to any rows already selected, and then
    ''' recalculates every selected row.
    ''' </summary>
    Private Sub btnCalcul_SalvareCMed_Click(sender As Object, e As EventArgs) Handles btnRecalculareCMed.Click, btnSalvareCMed.Click
        If sender Is btnSalvareCMed Then
            For Each row As DataGridViewRow In GridCMedicale.Rows
                If arrModifRowCMed.Contains(CInt(row.Cells("ConcediiMedicale_Id").Value)) Then
                    row.Selected = True
                End If
            Next
        End If
        CalculCMedicale(MesajShow:=True)
    End Sub
    ''' <summary>
    ''' While IcgVenit6.GridOnImplementare is False, any cell change recomputes MedTarifar =
    ''' SalTarifar / NrZile and MediVenit = (VenitTotal + VenitExtern) / NrZile; for example, 4400
    ''' over 22 days gives 200. An empty or non-numeric VenitExtern is set to 0 first, and rows with
    ''' 0 days keep their averages.
    ''' </summary>
    Private Sub GridV6_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridV6.CellValueChanged
        If Not IcgVenit6.GridOnImplementare Then
            If Not IsDBNull(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_NrZile").Value) Then
                Try
                    If IsDBNull(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_VenitExtern").Value) _
                        Or Not IsNumeric(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_VenitExtern").Value) Then
                        GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_VenitExtern").Value = 0
                    End If

                    Dim SalTarifar As Integer = CInt(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_SalTarifar").Value)
                    Dim SalVenitTot As Integer = CInt(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_VenitTotal").Value _
                         + GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_VenitExtern").Value)
                    Dim nrZile As Integer = CInt(GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_NrZile").Value)

                    If nrZile > 0 Then
                        ' The handler is detached while it writes the two derived cells, which
                        ' would otherwise raise CellValueChanged again.
                        RemoveHandler GridV6.CellValueChanged, AddressOf GridV6_CellEndEdit
                        GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_MedTarifar").Value = Math.Round(SalTarifar / nrZile, 2)
                        GridV6.Rows(e.RowIndex).Cells("SalVenituriIstoric_MediVenit").Value = Math.Round(SalVenitTot / nrZile, 2)
                        AddHandler GridV6.CellValueChanged, AddressOf GridV6_CellEndEdit
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message & vbNewLine & ex.StackTrace)
                End Try
            End If
        End If
    End Sub
    Private Sub btnShowPanIstoric_Click(sender As Object, e As EventArgs) Handles btnShowPanIstoric.Click
        ' Passing the collapsed state toggles the panel: a collapsed panel is shown and an open
        ' one is hidden.
        ShowPanIstoricV12(splcCMedicale.Panel2Collapsed)
    End Sub
    Private Sub btnSalvareCMunca_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareCMunca.MouseDown
        ' MouseDown fires before Click, so the contract check runs, and may set DataFinal values,
        ' before the save click is handled; its message is left on icgCMunca.
        icgCMunca.MesajValidareExterior = VerificareCalculCMunca()
    End Sub
    Private Sub btnRaport_Click(sender As Object, e As EventArgs) Handles btnRaport.Click
        ' Opens the report for the parent grid's current row.
        Dim rptSal As New frmFastReport(icgParinte.Grid.CurrentRow)
        rptSal.Show()
    End Sub
    Private Sub GridConcedii_Sorted(sender As Object, e As EventArgs) Handles GridCMedicale.Sorted
        ' Repaints the Valid colours after a sort, except while the grid is being edited.
        If Not IcgCMedicale.OnEditare Then
            SetColorValidare()
        End If
    End Sub
    Private Sub IcgCMedicale__Saved(Sender As torvaTia.isGrid) Handles IcgCMedicale._Saved
    End Sub
    ''' <summary>
    ''' Copies the changed ids before the save, so the save button's Click handler can reselect and
    ''' recalculate those rows.
    ''' </summary>
    Private Sub IcgCMedicale__Saving(ByRef Cancel As Boolean) Handles IcgCMedicale._Saving
        arrModifRowCMed = New List(Of Integer)
        For Each IdInt As Integer In IcgCMedicale.arrModifRows
            arrModifRowCMed.Add(IdInt)
        Next
    End Sub
#End Region

#Region "Concedii Orezare"
    ''' <summary>
    ''' Keeps the current row's start, end, calendar days and working days consistent. Changing the
    ''' start resets the leave to one day, and changing the end recounts both day counts, with an
    ''' end before the start pulled back to the start. Changing calendar days moves the end, and
    ''' changing working days extends the end until that count is reached. saltCO stops the writes
    ''' here from re-entering.
    ''' </summary>
    Private Sub GridCO_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GridCO.CellValueChanged
        If Not IsDBNull(GridCO.CurrentRow.Cells("SalCO_DataIni").Value) Then
            If saltCO Then
                Exit Sub
            End If
            Dim dgvCel As DataGridViewCell = GridCO.Rows(e.RowIndex).Cells(e.ColumnIndex)
            saltCO = True
            Select Case dgvCel.OwningColumn.Name
                Case "SalCO_DataIni"

                    Dim dataTmp As Date = CDate(GridCO.CurrentRow.Cells("SalCO_DataIni").Value)
                    GridCO.CurrentRow.Cells("SalCO_DataFinal").Value = dataTmp
                    GridCO.CurrentRow.Cells("SalCO_nrZileCalen").Value = 1
                    GridCO.CurrentRow.Cells("SalCO_nrZileLucr").Value = 1

                Case "SalCO_DataFinal"

                    Dim DataIni As Date = CDate(GridCO.CurrentRow.Cells("SalCO_DataIni").Value)
                    Dim DataFin As Date = CDate(GridCO.CurrentRow.Cells("SalCO_DataFinal").Value)
                    If DataFin < DataIni Then
                        MsgBox("Prima zi trebuie sa fie anterioara")
                        GridCO.CurrentRow.Cells("SalCO_DataFinal").Value = DataIni
                        DataFin = DataIni
                    End If
                    Dim perCO As New isDateTime(DataIni, DataFin)
                    GridCO.CurrentRow.Cells("SalCO_nrZileCalen").Value = perCO.NrZileCalendaristice
                    GridCO.CurrentRow.Cells("SalCO_nrZileLucr").Value = perCO.NrZileLucratoare

                Case "SalCO_nrZileCalen"

                    Dim NrZileCalenda As Integer = CInt(GridCO.CurrentRow.Cells("SalCo_nrZileCalen").Value)
                    Dim dataTmp As Date = CDate(GridCO.CurrentRow.Cells("SalCO_DataIni").Value)
                    ' For example, a start on the 10th with 5 calendar days ends on the 14th.
                    Dim dataTmpSf As Date = dataTmp.AddDays(NrZileCalenda - 1)
                    GridCO.CurrentRow.Cells("SalCO_DataFinal").Value = dataTmpSf

                    Dim perCO As New isDateTime(dataTmp, dataTmpSf)
                    GridCO.CurrentRow.Cells("SalCO_nrZileLucr").Value = perCO.NrZileLucratoare

                Case "SalCO_nrZileLucr"

                    Dim NrZileLucratoare As Integer = CInt(GridCO.CurrentRow.Cells("SalCO_nrZileLucr").Value)
                    Dim dataTmp As Date = CDate(GridCO.CurrentRow.Cells("SalCO_DataIni").Value)
                    Dim dataTmpSf As Date = dataTmp
                    Dim perCO As New isDateTime(dataTmp, dataTmp)
                    Dim r As Integer = 0
                    ' Widens the end one day at a time from the start until isDateTime counts the
                    ' requested working days; when the start alone already counts enough, the end
                    ' stays at the start.
                    While NrZileLucratoare > perCO.NrZileLucratoare
                        dataTmpSf = dataTmp.AddDays(r)
                        perCO = New isDateTime(dataTmp, dataTmpSf)
                        r += 1
                    End While

                    GridCO.CurrentRow.Cells("SalCO_DataFinal").Value = dataTmpSf
                    GridCO.CurrentRow.Cells("SalCO_nrZileCalen").Value = perCO.NrZileCalendaristice
            End Select
            saltCO = False
        End If
    End Sub
    ''' <summary>
    ''' Handles three save buttons and runs isc.CalculSalCoDrepturi on a new thread, but only when
    ''' the clicked button is already disabled by the time Click is handled.
    ''' </summary>
    Private Sub btnSalvareCO_Click(sender As Object, e As EventArgs) Handles btnSalvareCO.Click, btnSalvareDrepturiCO.Click, btnSalvareCMunca.Click
        If Not CType(sender, ToolStripButton).Enabled Then
            Dim myThread As New System.Threading.Thread(AddressOf isc.CalculSalCoDrepturi)
            myThread.Start()
        End If
    End Sub

    Private Sub btnGenerareAvansCO_Click(sender As Object, e As EventArgs) Handles btnGenerareAvansCO.Click
        ' Selects every leave row first, so generareAvansCO processes all of them.
        If sender Is btnGenerareAvansCO Then
            For Each rowCO As DataGridViewRow In GridCO.Rows
                rowCO.Selected = True
            Next
        End If
        generareAvansCO()
    End Sub
#End Region

#Region "Diurna"
    ''' <summary>
    ''' Outside the grid's GridOnImplementare state and the clearing below, keeps the per diem end
    ''' date and the cap split in step with the days, start, value and type.
    ''' </summary>
    Private Sub GridDiurna_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridDiurna.CellValueChanged
        If icgDiurna.GridOnImplementare Or skipCelEditDiurne Then
            Exit Sub
        End If
        Dim rw = GridDiurna.Rows(e.RowIndex)
        Select Case GridDiurna.Columns(e.ColumnIndex).Name
            Case "SalDiurna_NrZile", "SalDiurna_DataIni"
                If (Not IsDBNull(rw.Cells("SalDiurna_DataIni").Value) And Not IsDBNull(rw.Cells("SalDiurna_NrZile").Value)) Then
                    If rw.Cells("SalDiurna_NrZile").Value < 0 Then
                        MsgBox("Numărul de zile trebuie să fie mai mare ca zero")
                        rw.Cells("SalDiurna_NrZile").Value = DBNull.Value
                        Exit Sub
                    Else
                        Dim DataIni As Date = CDate(rw.Cells("SalDiurna_DataIni").Value)
                        ' End = start + days − 1: starting on the 29th with 3 days ends on the
                        ' 31st in a 31-day month, but crosses into the next month in a 30-day
                        ' month and is rejected.
                        Dim DataFin As Date = DataIni.AddDays(rw.Cells("SalDiurna_NrZile").Value - 1)

                        If (rw.Cells("SalDiurna_NrZile").Value > 0) And (DataFin.Month <> DataIni.Month) Then
                            MsgBox("Data ințială și data finală trebuie să fie din aceeași lună" & vbNewLine _
                                   & "Pentru diurna lunii următoare vă rog adăugați o înregistrare nouă")
                            ' The flag keeps the two clearing writes from running this handler
                            ' again.
                            skipCelEditDiurne = True
                            rw.Cells("SalDiurna_NrZile").Value = DBNull.Value
                            rw.Cells("SalDiurna_DataFin").Value = DBNull.Value
                            skipCelEditDiurne = False
                            Exit Sub
                        Else
                            rw.Cells("SalDiurna_DataFin").Value = DataFin
                        End If
                    End If
                End If
                ' The cap split is recomputed after any change of days or start.
                SetPlafonDiurna(rw)
            Case "SalDiurna_ValDiurna", "SalDiurna_IdTip"
                SetPlafonDiurna(rw)

        End Select
    End Sub
    ''' <summary>
    ''' Splits the per diem value at a cap of days × isc.pDiurnaMax: the part up to the cap goes to
    ''' ValNeImp and the excess to ValImp. For example, 3 days, a cap of 50 and a value of 200 give
    ''' 150 and 50. The cap comes from ISS.ParamFisc for type 40 and from the user for type 41; any
    ''' other type zeroes the three value cells. Empty days are set to 0, and a zero day count or
    ''' value changes nothing.
    ''' </summary>
    Private Sub SetPlafonDiurna(ByVal drDiurna As DataGridViewRow)
        If IsDBNull(drDiurna.Cells("SalDiurna_NrZile").Value) Then
            drDiurna.Cells("SalDiurna_NrZile").Value = 0
            Exit Sub
        End If
        If drDiurna.Cells("SalDiurna_NrZile").Value > 0 And drDiurna.Cells("SalDiurna_ValDiurna").Value > 0 Then
            If drDiurna.Cells("SalDiurna_idTip").Value = 40 Then
                'Diurnă  Interna Art.11 alin.3 RISGS
                Dim datasearch As Date = ist.getDateValue(drDiurna.Cells("SalDiurna_DataIni").Value)
                ' Takes the newest DiurnaMax row whose DataIni is on or before the per diem start;
                ' indexing (0) fails when there is no such row.
                isc.pDiurnaMax = CDbl(ISS.ParamFisc.Select("Impozit='DiurnaMax' AND DataIni<=#" & ist.GetDateForSQL(datasearch, Utile._ReturnDateTime.DataHandPunct) & "#", "DataIni DESC")(0)("Valoare"))
            ElseIf drDiurna.Cells("SalDiurna_idTip").Value = 41 Then
                'Diurnă  Externă
                Dim datasearch As Date = ist.getDateValue(drDiurna.Cells("SalDiurna_DataIni").Value)
                ' The user types the cap for this date; cancelling zeroes the value cells.
                Dim frm As New torvaTia.frmImput("Introduceti valoarea maxima a diurnei externe pt tara in speta, transformat in lei, pt data " & Format(datasearch, "yyyy.dd.MM"), {"Valoare"}, {GetType(Decimal)})
                If frm.ShowDialog() = DialogResult.OK Then
                    isc.pDiurnaMax = CDbl(frm.ListaValorilorIntroduse(0))
                Else
                    MsgBox("Lipsa plafon diurnă externă. Contactați departamentul asistență al CALLARO", MsgBoxStyle.Exclamation)
                    drDiurna.Cells("SalDiurna_ValDiurna").Value = 0
                    drDiurna.Cells("SalDiurna_ValImp").Value = 0
                    drDiurna.Cells("SalDiurna_ValNeImp").Value = 0
                    Exit Sub
                End If
            Else
                MsgBox("Completați tipul diurnei", MsgBoxStyle.Exclamation)
                drDiurna.Cells("SalDiurna_ValDiurna").Value = 0
                drDiurna.Cells("SalDiurna_ValImp").Value = 0
                drDiurna.Cells("SalDiurna_ValNeImp").Value = 0
                Exit Sub
            End If

            Dim nrZile As Double = CDbl(drDiurna.Cells("SalDiurna_NrZile").Value)
            Dim valDiurna As Double = CDbl(drDiurna.Cells("SalDiurna_ValDiurna").Value)
            If valDiurna > nrZile * isc.pDiurnaMax Then
                drDiurna.Cells("SalDiurna_ValNeImp").Value = nrZile * isc.pDiurnaMax
                drDiurna.Cells("SalDiurna_ValImp").Value = valDiurna - nrZile * isc.pDiurnaMax
            Else
                drDiurna.Cells("SalDiurna_ValNeImp").Value = valDiurna
                drDiurna.Cells("SalDiurna_ValImp").Value = 0
            End If
        End If
    End Sub
#End Region
#Region "Events Mouse Down"

    ''' <summary>
    ''' Before the history grid is saved, recomputes both averages for every row with the change
    ''' handler detached, and marks the two cells through SetMarkCellAsEdited. Rows with empty or
    ''' negative days only raise a message, and rows with zero days are accepted but get no
    ''' averages.
    ''' </summary>
    Private Sub btnSalvareVenit6_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareVenit6.MouseDown
        RemoveHandler GridV6.CellValueChanged, AddressOf GridV6_CellEndEdit
        For Each rowV6 As DataGridViewRow In GridV6.Rows
            If IsDBNull(rowV6.Cells("SalVenituriIstoric_NrZile").Value) OrElse (rowV6.Cells("SalVenituriIstoric_NrZile").Value < 0) Then
                MsgBox("Numărul de zile trebuie sa fie mai mare ca -1")
            Else
                Try
                    If IsDBNull(rowV6.Cells("SalVenituriIstoric_VenitExtern").Value) _
                        Or Not IsNumeric(rowV6.Cells("SalVenituriIstoric_VenitExtern").Value) Then
                        rowV6.Cells("SalVenituriIstoric_VenitExtern").Value = 0
                    End If

                    Dim SalTarifar As Integer = CInt(rowV6.Cells("SalVenituriIstoric_SalTarifar").Value)
                    Dim SalVenitTot As Integer = CInt(rowV6.Cells("SalVenituriIstoric_VenitTotal").Value _
                         + rowV6.Cells("SalVenituriIstoric_VenitExtern").Value)
                    Dim nrZile As Integer = CInt(rowV6.Cells("SalVenituriIstoric_NrZile").Value)

                    If nrZile > 0 Then
                        rowV6.Cells("SalVenituriIstoric_MedTarifar").Value = Math.Round(SalTarifar / nrZile, 2)
                        rowV6.Cells("SalVenituriIstoric_MediVenit").Value = Math.Round(SalVenitTot / nrZile, 2)
                        IcgVenit6.SetMarkCellAsEdited({rowV6.Cells("SalVenituriIstoric_MedTarifar"), _
                        rowV6.Cells("SalVenituriIstoric_MediVenit")})
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & vbNewLine & ex.StackTrace)
                End Try
            End If
        Next
        AddHandler GridV6.CellValueChanged, AddressOf GridV6_CellEndEdit
    End Sub
    ''' <summary>
    ''' Each of these MouseDown handlers works the same way: MouseDown fires before Click, so each
    ''' grid already holds its closed-statement check's message when its save runs.
    ''' </summary>
    Private Sub btnSalvareCO_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareCO.MouseDown
        icgCO.MesajValidareExterior = VerificareCO_DataStat()
    End Sub
    Private Sub btnSalvareConcedii_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareCMed.MouseDown
        IcgCMedicale.MesajValidareExterior = VerificareCM_DataStat()
    End Sub
    Private Sub btnSalvareDiurna_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareDiurna.MouseDown
        icgDiurna.MesajValidareExterior = VerificareDiurna_DataStat()
    End Sub
    Private Sub btnSalvarePersIntr_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvarePersIntr.MouseDown
        IcgPersoaneIntretinere.MesajValidareExterior = VerificarePersIntr_DataStat()
    End Sub
    Private Sub btnSalvareVenSup_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSalvareVenSup.MouseDown
        IcgVenSup.MesajValidareExterior = VerificareVenSup_DataStat()
    End Sub
#End Region

#End Region


#Region "stagiu medical"

    ''' <summary>
    ''' Every change of current cell reruns the stage check for the current row.
    ''' </summary>
    Private Sub GridCMedicale_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles GridCMedicale.CurrentCellChanged
        SetMsgStagiu()
    End Sub
    ''' <summary>
    ''' Shows in txtStagiu the stage text for the current row, followed by its remarks. It runs
    ''' VerificareStagiu, so it can insert missing history months. When the stage is not met it also
    ''' appends to ErrMessageCMed, which CalculCMedicale clears at its start. Any exception, such as
    ''' one from an empty first day, is shown in the box instead.
    ''' </summary>
    Private Sub SetMsgStagiu()
        If Not IsNothing(GridCMedicale.CurrentRow) Then
            Dim dgvCells As DataGridViewCellCollection = GridCMedicale.CurrentRow.Cells
            Dim msg As String = ""
            Dim valid As Boolean = False
            txtStagiu.Text = ""
            Try
                Dim IdTipCM As Integer = CInt(dgvCells("ConcediiMedicale_IdTipConcediuMedical").Value)
                msg = ValidareStagiu(valid, IdTipCM, dgvCells)
                txtStagiu.Text = msg & vbNewLine & "_________________________" & vbNewLine & dgvCells("ConcediiMedicale_Observatii").Value
                txtStagiu.Font = New Font("Calibri", 12)
            Catch ex As Exception
                txtStagiu.Text = ex.Message
            End Try

        End If

    End Sub
#End Region


End Class
