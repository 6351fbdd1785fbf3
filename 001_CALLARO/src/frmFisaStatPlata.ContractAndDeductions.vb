' Builds the per-employee payroll rows of a pay statement from the employment contract active on
' the first day of the statement interval. It works out the personal income-tax deductions using
' rules chosen by the statement date in DataStat, and it computes the disability-fund amount. It
' also toggles grid column groups from toolbar buttons, and it creates or refreshes the monthly
' MatrixPontaj timesheet rows. The deduction helpers, the timesheet code and the disability
' calculation all read shared parameters from iscom, and the timesheet rows carry the form's
' IdFisa. GenerarePontajBlank and FillPontaj both use interrogation 132925 with the same
' MatrixPontaj_Data filter, so the grid shows the rows that generation wrote for that month.
Imports torvaTia.isGrid
Imports torvaTia.isInterog
Imports torvaTia.isDateTime
Imports torvaTia.IST_PUB.Utile._ReturnDateTime
Imports CALLARO.CALLARO_PUB

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' Finds the contract active on the interval's first day and copies its settings into a
    ''' calculation row, returned through drCalcSP. It returns an error text, or an empty string
    ''' when the data is valid. When no contract is active, it also returns an empty string but sets
    ''' drCalcSP to Nothing, so callers must check drCalcSP instead of relying on the string. A new
    ''' row gets its id from ist.InsertNewLine and is created with NewRow, so it is not added to
    ''' dtCalculStat here.
    ''' </summary>
    Friend Function SetStatPlataFromCMuncaActual(ByRef drCalcSP As DataRow, _
                                                 ByRef dtCalculStat As DataTable, _
                                                 ByVal drSalariat As DataRow, _
                                                 ByVal lichidare As Boolean, _
                                                 ByVal idFisa As Integer, _
                                                 ByVal IdAvans As Integer, _
                                                 ByVal intervalStat As torvaTia.isDateTime) As String

        ' Only the contract active on the interval's first day counts; a contract that starts
        ' later in the month is not found here.
        Dim CMActivaInMoment As Date = intervalStat.PrimaZi

        Dim idSalariat As Integer = drSalariat("Salariat_Id")
        Dim drCMActiva As DataRow = iscom.GetCMActual(CMActivaInMoment, idSalariat)

        If IsNothing(drCMActiva) Then
            drCalcSP = Nothing
            Return ""
        End If

        Dim contractM_dataIni As Date = drCMActiva("ContractM_dataIni")
        Dim contractM_dataFin As Date
        ' An open-ended contract, with a null final date, is treated as running to the interval's
        ' last day.
        If IsDBNull(drCMActiva("ContractM_DataFinal")) Then
            contractM_dataFin = intervalStat.UltimaZi
        Else
            contractM_dataFin = drCMActiva("ContractM_DataFinal")
        End If

        Dim dataIniCalcul As Date
        ' Clamps the contract period to the interval on both sides. For example, a contract
        ' starting on day 10 of the month counts from day 10, while one that started in an earlier
        ' month counts from day 1.
        If contractM_dataIni < intervalStat.PrimaZi Then dataIniCalcul = intervalStat.PrimaZi Else dataIniCalcul = contractM_dataIni

        Dim dataFinCalcul As Date
        If contractM_dataFin > intervalStat.UltimaZi Then dataFinCalcul = intervalStat.UltimaZi Else dataFinCalcul = contractM_dataFin

        Dim drCalcSalStat() As DataRow

        ' An existing row is reused only when exactly one matches; zero matches, or duplicate
        ' matches, lead to creating a fresh row.
        drCalcSalStat = dtCalculStat.Select("CalculStatPlata_IdSalariat=" & idSalariat)
        'daca exista deja record calcul Salariu pentru Salariatul Actual
        If drCalcSalStat.Length = 1 Then
            drCalcSP = drCalcSalStat(0)
            'daca nu e vreun salariat cu probleme de CM actual trb creat un calcul
        Else
            drCalcSP = dtCalculStat.NewRow
            ' A liquidation row is attached to statement idFisa, and any other row is attached to
            ' the advance statement IdAvans. The same id is stored both in the database insert and
            ' in the row.
            If lichidare Then
                drCalcSP("CalculStatPlata_Id") = ist.InsertNewLine("CalculStatPlata", "CalculStatPlata_IdSalariat=" & idSalariat & ";CalculStatPlata_IdStatPlata=" & idFisa)
                drCalcSP("CalculStatPlata_IdStatPlata") = idFisa
            Else
                drCalcSP("CalculStatPlata_Id") = ist.InsertNewLine("CalculStatPlata", "CalculStatPlata_IdSalariat=" & idSalariat & ";CalculStatPlata_IdStatPlata=" & IdAvans)
                drCalcSP("CalculStatPlata_IdStatPlata") = IdAvans
            End If
            drCalcSP("CalculStatPlata_IdSalariat") = idSalariat
        End If
        drCalcSP("CalculStatPlata_IdCMunca") = drCMActiva("ContractM_Id")
        drCalcSP("CalculStatPlata_Denumire") = drSalariat("Salariat_Nume").ToString & " " & drSalariat("Salariat_Prenume").ToString
        drCalcSP("CalculStatPlata_FunctiaDeBaza") = drCMActiva("ContractM_FunctiaDeBaza")
        drCalcSP("CalculStatPlata_ScutireOUG0417") = drCMActiva("ContractM_ScutireOUG0417")
        ' Keeps only the first space-separated word of the occupation text. For example, "A B C"
        ' gives "A", and an empty or null value gives an empty string.
        drCalcSP("CalculStatPlata_Functia") = drCMActiva("xCOR_Denumire").ToString.Split(" ")(0)
        ' The employee counts as under 26 only if the 26th birthday falls after the interval's
        ' last day, so a birthday inside the month already counts as 26 or over.
        drCalcSP("CalculStatPlata_VarstaSub26") = IIf(CType(drSalariat("Salariat_DataNasterii"), Date).AddYears(26) > intervalStat.UltimaZi, True, False)
        drCalcSP("CalculStatPlata_ConditiiMunca") = drCMActiva("ContractM_idConditiiMunca")
        drCalcSP("CalculStatPlata_PlataIPV") = drCMActiva("ContractM_PlatesteIPV")
        drCalcSP("CalculStatPlata_Pilon2") = drCMActiva("ContractM_Pilon2")
        drCalcSP("CalculStatPlata_codTipAsigurat") = drCMActiva("xTipAsigurat_Cod")
        drCalcSP("CalculStatPlata_Pensionar") = drCMActiva("ContractM_Pensionar")
        ' The disability flag is copied only for liquidation rows, and the advance amount only for
        ' advance rows. Each field is left unchanged in the other mode.
        If lichidare Then
            drCalcSP("CalculStatPlata_Handicap") = drCMActiva("ContractM_Handicap")
        End If
        drCalcSP("CalculStatPlata_NormaOre") = drCMActiva("ContractM_NormaOre")
        drCalcSP("CalculStatPlata_SalariuIncadrare") = drCMActiva("ContractM_SalTarifar")
        drCalcSP("CalculStatPlata_SporOreSupZN") = drCMActiva("ContractM_SporOreSupZN")
        drCalcSP("CalculStatPlata_SporOreSupZL") = drCMActiva("ContractM_SporOreSupZL")
        drCalcSP("CalculStatPlata_Regie") = drCMActiva("ContractM_Regie")
        If Not lichidare Then
            drCalcSP("CalculStatPlata_AvansCM") = drCMActiva("ContractM_Avans")
        End If

        ' Worked days are the working days in the clamped period, not in the whole month.
        drCalcSP("CalculStatPlata_ZileCMunca") = New torvaTia.isDateTime(dataIniCalcul, dataFinCalcul).NrZileLucratoare
        Dim strErrCM As String = ""

        ' A missing or zero hours norm is reported, and NormaOre is set to -1 to mark the row as
        ' invalid.
        If IsDBNull(drCMActiva("ContractM_NormaOre")) OrElse drCMActiva("ContractM_NormaOre") = 0 Then
            strErrCM = " - Norma de ore trebuie să fie mai mare ca zero"
            drCalcSP("CalculStatPlata_NormaOre") = -1
        End If
        ' A missing working-conditions id, or one above 4, also sets NormaOre to -1 instead of
        ' touching the conditions column. Both messages start with " - " and are concatenated.
        If IsDBNull(drCMActiva("ContractM_idConditiiMunca")) OrElse drCMActiva("ContractM_idConditiiMunca") > 4 Then
            strErrCM &= " - Condiții de muncă incorect sau lipsa"
            drCalcSP("CalculStatPlata_NormaOre") = -1
        End If
        Return strErrCM
    End Function

    ''' <summary>
    ''' Stores the average headcount rounded to 2 decimals. When that headcount is above 50, it also
    ''' stores the disability-fund amount: the 4% quota minus the disabled employees actually
    ''' employed, multiplied by pSalMin. The result is not clamped at zero.
    ''' </summary>
    Private Sub CalculContributiePersHandcap(ByVal drStatPlata As DataRow, _
                                             ByVal NrPersHandicap As Short)
        Dim NrMediuSalariati, FDNP As Double
        NrMediuSalariati = Math.Round(GetNrMediuSalariati, 2)
        FDNP = 0

        drStatPlata("StatePlata_NrMediuSalariati") = NrMediuSalariati
        If NrMediuSalariati > 50 Then
            ' Math.Round uses banker's rounding here. For example, 80.5 × 0.04 = 3.22 rounds to 3,
            ' while 62.5 × 0.04 = 2.5 rounds to 2, not 3.
            FDNP = Math.Round(NrMediuSalariati * 0.04, 0) - NrPersHandicap
            drStatPlata("StatePlata_FDNPHandicap") = ist.RotRON(FDNP * iscom.pSalMin)
        Else
            drStatPlata("StatePlata_FDNPHandicap") = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the personal deduction using one of three rule sets, chosen by DataStat. It returns
    ''' -1 only when no branch matches. In the first and last branches, a dependents count that is
    ''' negative or fractional leaves the maximum at zero.
    ''' </summary>
    Private Function CalculDeducere(ByVal VenitBrut As Double, _
                                    ByVal PersoaneIntretinere As Double) As Integer
        Dim ValMaxDeducere As Integer

        Select Case True
            Case DataStat < ist.GetData(1, 1, 2018)   'pana in 01/2018 PlatformaIT
                Select Case PersoaneIntretinere
                    Case 0
                        ValMaxDeducere = iscom.pDeduceri_0
                    Case 1
                        ValMaxDeducere = iscom.pDeduceri_1
                    Case 2
                        ValMaxDeducere = iscom.pDeduceri_2
                    Case 3
                        ValMaxDeducere = iscom.pDeduceri_3
                    Case Is >= 4
                        ValMaxDeducere = iscom.pDeduceri_4
                End Select

                ' Zero income, or income at or above pDeduceriValMax, gets no deduction. Income
                ' strictly between the two thresholds is tapered, and income at or below
                ' pDeduceriValMin gets the full maximum.
                If VenitBrut >= iscom.pDeduceriValMax _
                    Or VenitBrut = 0 Then

                    Return 0

                ElseIf VenitBrut > iscom.pDeduceriValMin _
                    And VenitBrut < iscom.pDeduceriValMax Then

                    ' Linear taper. For example, with min 1000, max 3000 and a maximum deduction
                    ' of 300, an income of 2000 gives 300 × (1 − 0.5) = 150.
                    Dim Deducere As Double = ValMaxDeducere * (1 - ((VenitBrut - iscom.pDeduceriValMin) / (iscom.pDeduceriValMax - iscom.pDeduceriValMin)))

                    ' A tapered result below 10 is raised to 10; anything else is rounded up to a
                    ' multiple of 10.
                    If Deducere < 10 Then
                        Return 10
                    Else
                        ' For example, 153 becomes 15.3, which gives Value 15 and a fraction of
                        ' 0.3, so the result is 160. An exact 150 stays 150. Rounding to 4
                        ' decimals first keeps floating-point noise from pushing an exact multiple
                        ' up by 10.
                        Deducere = Deducere / 10
                        Dim Value As Integer = CInt(Fix(Deducere))
                        Dim Fraction As Double = Math.Round(Deducere, 4) - Value

                        Dim ValueFinal As Integer
                        If Fraction > 0 Then
                            ValueFinal = Value * 10 + 10
                        Else
                            ValueFinal = Value * 10
                        End If

                        Return ValueFinal
                    End If

                Else
                    Return ValMaxDeducere
                End If

            Case DataStat >= ist.GetData(1, 1, 2018) AndAlso DataStat <= ist.GetData(31, 12, 2022) 'pana in 01/2023 PlatformaIT
                If VenitBrut > iscom.pDeduceriValMax Then Return 0
                ' Incomes below pDeduceriValMin − 49 use pDeduceriValMin as the base; other
                ' incomes add 24 and round to the nearest 50, so whole-number incomes round up to
                ' the next multiple of 50. For example, 2101 becomes 2125, then 42.5 multiples of
                ' 50, which rounds away from zero to 2150. Four or more dependents count as 5,
                ' each worth 160.
                Return 1095 - (0.3 * IIf(VenitBrut < iscom.pDeduceriValMin - 49, iscom.pDeduceriValMin, MRound(VenitBrut + 24, 50))) + (160 * IIf(PersoaneIntretinere >= 4, 5, PersoaneIntretinere))

            Case DataStat >= ist.GetData(1, 1, 2023)
                Select Case PersoaneIntretinere
                    Case 0
                        ValMaxDeducere = iscom.pDeduceri_0
                    Case 1
                        ValMaxDeducere = iscom.pDeduceri_1
                    Case 2
                        ValMaxDeducere = iscom.pDeduceri_2
                    Case 3
                        ValMaxDeducere = iscom.pDeduceri_3
                    Case Is >= 4
                        ValMaxDeducere = iscom.pDeduceri_4
                End Select

                ' In this branch, ValMaxDeducere is a percentage of pSalMin, as the division by
                ' 100 below shows. Incomes up to pDeduceriValMax are tapered by the same linear
                ' formula.
                If VenitBrut > iscom.pDeduceriValMax Then Return 0
                If VenitBrut <= iscom.pDeduceriValMax Then
                    Dim ValInteger As Integer = 0
                    Dim ValDecimal As Integer = 0
                    Dim Deducere As Double = ValMaxDeducere * (1 - ((VenitBrut - iscom.pDeduceriValMin) / (iscom.pDeduceriValMax - iscom.pDeduceriValMin)))
                    ' Splits the percentage into its whole part and its hundredths. The result
                    ' snaps down to a whole or half point: 12.73 gives 12.5, and 12.49 gives 12.
                    ValInteger = Math.Floor(Deducere)
                    ValDecimal = Math.Round(Math.Round((Deducere - ValInteger) * 100, 0))
                    'Calculam deducerea finala (punctele calculate trebuie sa se inscrie 00, 25, 50, 75)
                    If ValDecimal >= 50 Then
                        Deducere = ValInteger + 0.5
                    ElseIf ValDecimal < 50 Then
                        Deducere = ValInteger
                    End If
                    ' Converts the percentage into money and rounds up. For example, pSalMin 3300
                    ' at 12.5% gives 412.5, which becomes 413.
                    Return (Math.Ceiling((iscom.pSalMin * Deducere / 100)))
                End If
        End Select
        Return -1
    End Function

    ''' <summary>
    ''' Applies only from the third rule set's start date; earlier statements get 0. Employees under
    ''' 26 with income up to pDeduceriValMax get 15% of pSalMin, and each child adds 100. For
    ''' example, with pSalMin 3300 and two children, the result is 495 + 200 = 695.
    ''' </summary>
    Private Function CalculDeducereSuplimentara(ByVal VenitBrut As Double, _
                                                ByVal varstaSub26ani As Boolean, _
                                                ByVal nrCopiiMinoriScolari As Integer) As Integer
        Dim valDeducereSuplimentara As Integer = 0

        Select Case DataStat >= ist.GetData(1, 1, 2023)
            Case True
                If varstaSub26ani AndAlso VenitBrut <= iscom.pDeduceriValMax Then
                    valDeducereSuplimentara = iscom.pSalMin * 15 / 100
                End If
                If nrCopiiMinoriScolari > 0 Then
                    valDeducereSuplimentara = valDeducereSuplimentara + (100 * nrCopiiMinoriScolari)
                End If
        End Select

        Return valDeducereSuplimentara
    End Function

    ''' <summary>
    ''' Functie de rotunjire matematica la multiplii de 50 
    ''' </summary>
    ''' <param name="Number">valoarea care vrem sa o rotunjim</param>
    ''' <param name="Multiple">multiplu la care se rotunjeste</param>
    ''' <returns>valoarea finala rotunjita</returns>
    Public Function MRound(ByVal Number As Double, ByVal Multiple As Double) As Double
        ' Halves are rounded away from zero. Example: MRound(2025, 50) is 40.5 × 50, which gives 41
        ' × 50 = 2050.
        Return Math.Round(Number / Multiple, 0, MidpointRounding.AwayFromZero) * Multiple
    End Function

    ''' <summary>
    ''' Each column group follows one toolbar toggle, so re-running this after any toggle changes
    ''' keeps the grid consistent with all the buttons.
    ''' </summary>
    Private Sub ShowHideColStatPlata()

        GridStat.Columns("CalculStatPlata_VenitAsimAvantajeNEimp").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_ValPlafon33Neimp").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_VenitAsimAvantajeImp").Visible = btnShowColSporRetinere.Checked


        ' Some columns also need their own isColumn.ispVizibil flag, so they stay hidden while
        ' that flag is off, even when the toggle is checked.
        GridStat.Columns("CalculStatPlata_Sporuri").Visible = btnShowColSporRetinere.Checked And CType(GridStat.Columns("CalculStatPlata_Sporuri"), torvaTia.isColumn).ispVizibil
        GridStat.Columns("CalculStatPlata_Penalizari").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_Retineri").Visible = btnShowColSporRetinere.Checked

        GridStat.Columns("CalculStatPlata_DiurnaImp").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_Diurna").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_SporuriDetalii").Visible = btnShowColSporRetinere.Checked

        GridStat.Columns("CalculStatPlata_OreSupZN").Visible = btnShowColSporRetinere.Checked
        GridStat.Columns("CalculStatPlata_OreSupZL").Visible = btnShowColSporRetinere.Checked

        GridStat.Columns("CalculStatPlata_PersoaneIntretinere").Visible = btnShowDeduceri.Checked
        GridStat.Columns("CalculStatPlata_Deduceri").Visible = btnShowDeduceri.Checked
        GridStat.Columns("CalculStatPlata_VarstaSub26").Visible = btnShowDeduceri.Checked
        GridStat.Columns("CalculStatPlata_CopiiEleviIntretinere").Visible = btnShowDeduceri.Checked
        GridStat.Columns("CalculStatPlata_DeducereSuplimentara").Visible = btnShowDeduceri.Checked

        GridStat.Columns("CalculStatPlata_ZileCM").Visible = btnShowCMedicale.Checked

        GridStat.Columns("CalculStatPlata_IndS").Visible = btnShowCMedicale.Checked And CType(GridStat.Columns("CalculStatPlata_IndS"), torvaTia.isColumn).ispVizibil
        GridStat.Columns("CalculStatPlata_IndCM").Visible = btnShowCMedicale.Checked And CType(GridStat.Columns("CalculStatPlata_IndCM"), torvaTia.isColumn).ispVizibil
        GridStat.Columns("CalculStatPlata_IndF").Visible = btnShowCMedicale.Checked And CType(GridStat.Columns("CalculStatPlata_IndF"), torvaTia.isColumn).ispVizibil
        GridStat.Columns("CalculStatPlata_NrZileCCC").Visible = btnShowCMedicale.Checked

        GridStat.Columns("CalculStatPlata_sCAScm").Visible = btnShowCMedicale.Checked
        ' Employer contributions on medical leave appear only when both the medical-leave toggle
        ' and the contributions toggle are checked.
        GridStat.Columns("CalculStatPlata_aCAScm").Visible = btnShowCMedicale.Checked And btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aSOMAJcm").Visible = btnShowCMedicale.Checked And btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASScm").Visible = btnShowCMedicale.Checked And btnShowContrA.Checked

        GridStat.Columns("CalculStatPlata_ZileCP").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_VenitCP").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_Pilon2").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCAS").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCAScons").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASstc").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASlsc").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aSOMAJ").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASS").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASSscutit").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASSstc").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_aCASSlsc").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_MajoratOUG0407").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_ScutireOUG0417").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_AsigScutConstr").Visible = btnShowContrA.Checked
        GridStat.Columns("CalculStatPlata_sCAM").Visible = btnShowContrA.Checked

    End Sub

    ''' <summary>
    ''' For each employee from interrogation 2020, makes sure there is exactly one MatrixPontaj row
    ''' for PrimaZiLunii whenever a contract is active on that day. Unverified rows of employees
    ''' without a contract are deleted. Problems are collected into one message, shown to the user
    ''' and passed to SetErrInStat.
    ''' </summary>
    Public Sub GenerarePontajBlank(ByVal PrimaZiLunii As Date, ByRef progressbar As ToolStripProgressBar, ByVal suprascrieStareValidat As Boolean)

        Dim idSalariat As Integer = 0
        Dim Salariati As Interfaces.ISalarii = New isClient.Salarii(appShared.ISS.CIF)
        ' Needs at least one company row whose type is 'Principală'; otherwise, indexing the empty
        ' Select result throws.
        Dim societateMama As String = New torvaTia.isInterog(4194).ispDataTable.Select("_Tipuri_Tip='Principală'")(0)("Societati_CIF")

        ' Employees are synced from the parent company only when opAppSigrid is set.
        If appShared.ISS.opAppSigrid Then Salariati.SyncSalariti(societateMama)

        Dim msgErr As String = ""

        Dim dt As DataTable = New torvaTia.isInterog(2020).ispDataTable
        If Not IsNothing(progressbar) Then
            ' The bar's maximum is the row count plus 10 and it starts at 10, so one increment per
            ' employee brings it exactly to the maximum.
            progressbar.Maximum = dt.Rows.Count + 10
            progressbar.Visible = True
            progressbar.Value = 10
        End If

        Dim numeTabelaTrecereTimp As String = ""
        Dim idTrecereTimp As Integer = 0

        numeTabelaTrecereTimp = "MatrixPontaj" : idTrecereTimp = 132925

        ' Existing timesheet rows for the month are loaded once, and every employee is matched
        ' against this snapshot.
        Dim dtPontajExistent As DataTable = _
            New torvaTia.isInterog(idTrecereTimp, _
                          String.Concat(numeTabelaTrecereTimp, "_Data ='", ist.GetDateForSQL(PrimaZiLunii, torvaTia.IST_PUB.Utile._ReturnDateTime._pDataSistem), "'")).ispDataTable
        'MatrixPontaj

        'Generez in exclusivitate CM actuale
        For Each dr As DataRow In dt.Rows
            If Not IsNothing(progressbar) Then progressbar.Increment(1)

            idSalariat = dr("Salariat_Id")

            Dim drCMotiva As DataRow = iscom.GetCMActual(PrimaZiLunii, idSalariat)

            ' An employee with no active contract keeps a verified row, which is reported instead
            ' of removed. An unverified row is deleted from the database and then marked deleted
            ' locally, so later Selects skip it.
            If IsNothing(drCMotiva) Then
                Dim SalariatExistent() As DataRow = _
                    dtPontajExistent.Select(String.Concat(numeTabelaTrecereTimp, "_IdSalariat=", idSalariat))
                If SalariatExistent.Length > 0 Then
                    If Not IsDBNull(SalariatExistent(0)(String.Concat(numeTabelaTrecereTimp, "_Verificat"))) AndAlso SalariatExistent(0)(String.Concat(numeTabelaTrecereTimp, "_Verificat")) Then
                        msgErr = String.Concat(msgErr, vbCrLf, SalariatExistent(0)(String.Concat(numeTabelaTrecereTimp, "_Nume")).ToString, " nu are contract si este Verificat = OK")
                    Else
                        ist.DeleteSQLByCod(numeTabelaTrecereTimp, "Id", CInt(SalariatExistent(0)(String.Concat(numeTabelaTrecereTimp, "_Id"))))
                        SalariatExistent(0).Delete()
                    End If
                End If
                Continue For
            End If

            Dim PontajSalariat() As DataRow = dtPontajExistent.Select(numeTabelaTrecereTimp & "_IdSalariat=" & idSalariat)

            ' A missing row is created unverified, with its id from ist.InsertNewLine, and saved
            ' through isi.UpdateDataRowInterogare.
            If PontajSalariat.Length() = 0 Then

                Dim drPontaj As DataRow = dtPontajExistent.NewRow
                drPontaj(numeTabelaTrecereTimp & "_Id") = ist.InsertNewLine(numeTabelaTrecereTimp, "")

                drPontaj(numeTabelaTrecereTimp & "_Verificat") = False
                drPontaj(numeTabelaTrecereTimp & "_IdSalariat") = idSalariat
                drPontaj(numeTabelaTrecereTimp & "_IdStatPlata") = IdFisa
                drPontaj(numeTabelaTrecereTimp & "_Data") = PrimaZiLunii
                drPontaj(numeTabelaTrecereTimp & "_Departament") = dr("Departamente_Denumire")
                drPontaj(numeTabelaTrecereTimp & "_Nume") = dr("Salariat_Nume").ToString & " " & dr("Salariat_Prenume").ToString
                drPontaj(numeTabelaTrecereTimp & "_NormaOre") = drCMotiva("ContractM_NormaOre")
                drPontaj(numeTabelaTrecereTimp & "_NormaCO") = drCMotiva("ContractM_ZileCO")
                isi.UpdateDataRowInterogare(drPontaj)
            ElseIf PontajSalariat.Length > 1 Then
                msgErr = String.Concat(msgErr, vbCrLf, "Pontaj multiplu în data ", PrimaZiLunii.ToString, ", salariat ", dr("Salariat_Nume").ToString, " ", dr("Salariat_Prenume").ToString)
            Else
                ' A verified row is refreshed only when suprascrieStareValidat is set. Refreshing
                ' resets Verificat to False, so the employee has to be checked again.
                If suprascrieStareValidat OrElse ist.getBoolValue(PontajSalariat(0)(numeTabelaTrecereTimp & "_Verificat")) = False Then
                    With PontajSalariat(0)
                        .Item(numeTabelaTrecereTimp & "_IdStatPlata") = IdFisa
                        .Item(numeTabelaTrecereTimp & "_Departament") = dr("Departamente_Denumire")
                        .Item(numeTabelaTrecereTimp & "_Nume") = dr("Salariat_Nume").ToString & " " & dr("Salariat_Prenume").ToString
                        .Item(numeTabelaTrecereTimp & "_NormaOre") = drCMotiva("ContractM_NormaOre")
                        .Item(numeTabelaTrecereTimp & "_NormaCO") = drCMotiva("ContractM_ZileCO")
                        .Item(numeTabelaTrecereTimp & "_Verificat") = False
                        isi.UpdateDataRowInterogare(PontajSalariat(0))
                    End With
                End If
            End If
        Next
        If Not IsNothing(progressbar) Then progressbar.Visible = False
        If msgErr = "" Then
            MsgBox("Generat cu succes")
        Else
            MsgBox(msgErr)
            SetErrInStat(msgErr, True)
        End If
    End Sub

    ''' <summary>
    ''' Filters by the first day of the form's intervalStat, so the grid shows the rows
    ''' GenerarePontajBlank produced when it was given the same day.
    ''' </summary>
    Private Sub FillPontaj()
        icgPontaj.ispWhereInterogare = String.Concat("MatrixPontaj_Data = '", ist.GetDateForSQL(intervalStat.PrimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime._pDataSistem), "'")

        icgPontaj.ispIdInterogare = 132925

        FormatIcgPontaj()
    End Sub

End Class
