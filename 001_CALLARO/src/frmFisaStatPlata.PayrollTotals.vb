' Aggregates the per-employee rows of the payroll sheet into one summary row and a per-company set
' of IPV rows, then saves both. CalculSumare first makes sure every company has an IPV row for
' this sheet with its four tax columns zeroed. It then makes one pass over dtCalculStat, adding
' each employee's amounts into local totals and into the IPV row of that employee's company.
' Finally it writes the totals onto the row taken from iciFisa.drImput, derives the CAM amounts
' and the total obligations, saves the summary row and the IPV table, and calls ReFillImput.
Imports torvaTia.IST_PUB.Utile
Imports torvaTia
Imports Microsoft.VisualBasic

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' Recomputes every summary column from scratch on each run, because all accumulators are
    ''' locals starting at zero and the per-company IPV columns are reset before the employee pass.
    ''' </summary>
    Public Sub CalculSumare()
        ' Integer locals start at 0 in VB, so each sum is a plain running total. Each value read
        ' from a row goes through CInt, which rounds half to even, so 2.5 adds 2 and 3.5 adds 4.
        ' The eight-slot groups (1, 2, 3, 4, 7, 10, 13, 15) mirror the eight positions of the
        ' space-separated columns read further down.
        Dim NrZiTipCM1b, NrZiTipCM1f, NrZiTipCM2b, NrZiTipCM2f, NrZiTipCM3b, NrZiTipCM3f, NrZiTipCM4b, NrZiTipCM4f, NrZiTipCM7b, NrZiTipCM7f, _
         NrZiTipCM10b, NrZiTipCM10f, NrZiTipCM13b, NrZiTipCM13f, NrZiTipCM15b, NrZiTipCM15f, iNrIndim1b, iNrIndim1f, iNrIndim2b, iNrIndim2f, _
         iNrIndim3b, iNrIndim3f, iNrIndim4b, iNrIndim4f, iNrIndim7b, iNrIndim7f, iNrIndim10b, iNrIndim10f, iNrIndim13b, iNrIndim13f, _
         iNrIndim15b, iNrIndim15f, NrCazTipCM1b, NrCazTipCM2b, NrCazTipCM3b, NrCazTipCM4b, NrCazTipCM7b, NrCazTipCM10b, NrCazTipCM13b, _
         NrCazTipCM15b, TotalVenitCO, TotalSporuri, TotalDiurna, TotalDiurnaImp, TotalDiurnaNImp, TotalRetineri, TotalPenalizari, TotalAvans, _
         TotalAvansOcazional, TotalRestPlata, IndS, IndF, IndCM, TotalVenitSalariati, TotalVenit, NrZileS, NrZileF, Pens_Venit, Pens_IndS, _
         Pens_IndF, nrS, nrT, nrC, VenitCond1, VenitCond2, VenitCond3, VenitCond4, ImpozitPV, ImpozitPVscutit, nrPens, nrPersHandicap, _
         TotalTichet, nrOreSupZn, nrOreSupZl As Integer
        ' These sums are kept as Double and passed through ist.RotRON only when stored, so
        ' rounding happens once on the total and not once per employee.
        Dim fCAS, fCAScons, fCASS, NrCASSScutite, fSOMAJ, fsCAS, fsCASS, fsSOMAJ, fCCIASS, fCFAMBP, fCFGCS, NrCASScm, NrSomajerScm, _
            fCASScm, fCASSscm, fSOMAJcm, fCCIASScm, fCFGCScm, fCFAMBPcm, BazaCASScm, TotalVenitRealizat, TotalVenitRealizatConstr, BazaCFAMBPcm As Double
        Dim TotalVenitSTC, fCASstc, fCASSstc, ImpozitPVstc, TotalVenitLSC, fCASlsc, fCASSlsc, ImpozitPVlsc As Integer

        ' Counts every processed employee row, regardless of contributions, and becomes
        ' StatePlata_NrSalariati.
        Dim nrpers As Integer = 0
        Dim dtIPV As New DataTable("IPV")

        ' Loads only the IPV rows of this sheet (IdFisa). Rows added below stay in memory until
        ' UpdateDataTable at the end.
        ist.FillTable(dtIPV, "IdStatPlata=" & IdFisa, True)
        Dim dtSoc As New DataTable("Societati")
        ist.FillTable(dtSoc, "", True)
        ' An empty filter returns all company rows. The IPV row lookup inside the employee loop
        ' relies on this pass having created one IPV row per company.
        For Each drS In dtSoc.Select("")
            Dim vdrS As DataRow = Nothing
            ' A company without an IPV row for this sheet gets a new one with a fresh id. An
            ' existing row has its four columns zeroed, so a recalculation does not add onto the
            ' previous run's amounts.
            If dtIPV.Select("IdSocietate=" & drS("Id")).Length > 0 Then
                vdrS = dtIPV.Select("IdSocietate=" & drS("Id"))(0)
            End If
            If IsNothing(vdrS) Then
                vdrS = dtIPV.NewRow
                vdrS("Id") = ist.GetNewId("IPV")
                vdrS("IdStatPlata") = IdFisa
                vdrS("IdSocietate") = drS("Id")
                vdrS("IPV") = 0
                vdrS("IPVscutit") = 0
                vdrS("IPVstc") = 0
                vdrS("IPVlsc") = 0
                dtIPV.Rows.Add(vdrS)
            Else
                vdrS("IPVscutit") = 0
                vdrS("IPV") = 0
                vdrS("IPVstc") = 0
                vdrS("IPVlsc") = 0
            End If
        Next

        ' One row per employee. The progress bar advances once per row, before any checks.
        For Each dr As DataRow In dtCalculStat.Rows
            prBara.Increment(1)
            ' Leaves before anything is written to the summary row or saved. The IPV rows already
            ' zeroed or added in memory are then not persisted.
            If IsDBNull(dr("Salariat_IdSocietate")) = True Then
                MsgBox("Pentru a calcula statul de plată, vă rog completați câmpul Societate/Filială pentru fiecare angajat, apoi recalculați")
                Exit Sub
            End If
            Dim IdSoc As Integer = dr("Salariat_IdSocietate")
            nrpers = nrpers + 1
            ' An employee counts toward the CAS head count when employee CAS, construction CAS and
            ' employer CAS add up to more than zero. Unemployment and CCIASS head counts work the
            ' same way on their own columns.
            If CInt(dr("CalculStatPlata_aCAS")) + CInt(dr("CalculStatPlata_aCAScons")) + CDbl(dr("CalculStatPlata_sCAS")) > 0 Then nrT = nrT + 1
            If CInt(dr("CalculStatPlata_aSOMAJ")) + CDbl(dr("CalculStatPlata_sSOMAJ")) > 0 Then nrS = nrS + 1
            If CDbl(dr("CalculStatPlata_sCCIASS")) > 0 Then nrC = nrC + 1
            ' The exemption flag chooses which base receives the employee's income. It also
            ' decides whether construction CAS, exempt CASS and exempt IPV are added at all.
            Dim scutit As Boolean = dr("CalculStatPlata_AsigScutConstr")
            If CBool(dr("CalculStatPlata_Handicap")) = True Then nrPersHandicap = nrPersHandicap + 1
            nrOreSupZn = nrOreSupZn + CInt(dr("CalculStatPlata_OreSupZN"))
            nrOreSupZl = nrOreSupZl + CInt(dr("CalculStatPlata_OreSupZL"))
            TotalVenitCO = TotalVenitCO + CInt(dr("CalculStatPlata_VenitCO"))
            TotalSporuri = TotalSporuri + CInt(dr("CalculStatPlata_Sporuri"))
            TotalDiurna = TotalDiurna + CInt(dr("CalculStatPlata_Diurna"))
            TotalDiurnaImp = TotalDiurnaImp + CInt(dr("CalculStatPlata_DiurnaImp"))
            TotalDiurnaNImp = TotalDiurnaNImp + CInt(dr("CalculStatPlata_DiurnaNImp"))
            TotalRetineri = TotalRetineri + CInt(dr("CalculStatPlata_Retineri"))
            TotalPenalizari = TotalPenalizari + CInt(dr("CalculStatPlata_Penalizari"))
            TotalAvans = TotalAvans + CInt(dr("CalculStatPlata_Avans"))
            TotalAvansOcazional = TotalAvansOcazional + CInt(dr("CalculStatPlata_AvansOcazional"))
            ' Takes the first IPV row of the employee's company. This throws if the company id is
            ' missing from the companies table, because no IPV row was prepared for it.
            Dim dvPaste As DataRow = dtIPV.Select("IdSocietate=" & IdSoc)(0)
            ' With the flag set, the exempt realized income plus BazaCAMcm and VenitLSC go into
            ' the construction CAM base, and only the ordinary realized income goes into the
            ' general base. Without the flag, all three go into the general base. Example:
            ' realized 1000, exempt 400, BazaCAMcm 50, LSC 20 gives general 1000 and construction
            ' 470 when exempt, or general 1070 otherwise.
            If scutit = True Then
                fCAScons += CInt(dr("CalculStatPlata_aCAScons"))
                NrCASSScutite += CInt(dr("CalculStatPlata_aCASSscutit"))
                ' Exempt IPV is kept apart from ImpozitPV here and added back into the sheet's
                ' total IPV when the summary row is written.
                ImpozitPVscutit = ImpozitPVscutit + CInt(dr("CalculStatPlata_IPVscutit"))
                dvPaste("IPVscutit") += CInt(dr("CalculStatPlata_IPVscutit"))
                TotalVenitRealizatConstr = TotalVenitRealizatConstr + CInt(dr("CalculStatPlata_VenitTotalRealizatScutit")) + _
                                           CInt(dr("CalculStatPlata_BazaCAMcm")) + CInt(dr("CalculStatPlata_VenitLSC"))
                TotalVenitRealizat += CInt(dr("CalculStatPlata_VenitTotalRealizat"))
            Else
                TotalVenitRealizat = TotalVenitRealizat + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + _
                                      CInt(dr("CalculStatPlata_BazaCAMcm")) + CInt(dr("CalculStatPlata_VenitLSC"))
            End If
            fCAS += CInt(dr("CalculStatPlata_aCAS"))
            TotalVenitSTC = TotalVenitSTC + CInt(dr("CalculStatPlata_VenitSTC"))
            fCASstc = fCASstc + CInt(dr("CalculStatPlata_aCASstc"))
            TotalVenitLSC = TotalVenitLSC + CInt(dr("CalculStatPlata_VenitLSC"))
            fCASlsc = fCASlsc + CInt(dr("CalculStatPlata_aCASlsc"))
            fCASS += CInt(dr("CalculStatPlata_aCASS"))
            fCASSstc = fCASSstc + CInt(dr("CalculStatPlata_aCASSstc"))
            fCASSlsc = fCASSlsc + CInt(dr("CalculStatPlata_aCASSlsc"))
            ImpozitPV = ImpozitPV + CInt(dr("CalculStatPlata_IPV"))
            ImpozitPVstc = ImpozitPVstc + CInt(dr("CalculStatPlata_IPVstc"))
            ImpozitPVlsc = ImpozitPVlsc + CInt(dr("CalculStatPlata_IPVlsc"))
            ' The per-company IPV row receives the same three tax amounts as the global sums. The
            ' exempt amount was already added in the exempt branch.
            dvPaste("IPV") += CInt(dr("CalculStatPlata_IPV"))
            dvPaste("IPVstc") += CInt(dr("CalculStatPlata_IPVstc"))
            dvPaste("IPVlsc") += CInt(dr("CalculStatPlata_IPVlsc"))
            fSOMAJ += CInt(dr("CalculStatPlata_aSOMAJ"))
            fsCAS += CDbl(dr("CalculStatPlata_sCAS"))
            fsCASS += CDbl(dr("CalculStatPlata_sCASS"))
            fCFAMBP += CDbl(dr("CalculStatPlata_sCFAMBP"))
            fsSOMAJ += CDbl(dr("CalculStatPlata_sSOMAJ"))
            fCCIASS += CDbl(dr("CalculStatPlata_sCCIASS"))
            fCFGCS += CDbl(dr("CalculStatPlata_sCFGCS"))
            NrCASScm += CInt(dr("CalculStatPlata_aCAScm"))
            NrSomajerScm += CInt(dr("CalculStatPlata_aSOMAJcm"))
            fCASScm += CDbl(dr("CalculStatPlata_sCAScm"))
            fCASSscm += CDbl(dr("CalculStatPlata_sCASScm"))
            fSOMAJcm += CDbl(dr("CalculStatPlata_sSOMAJcm"))
            fCCIASScm += CDbl(dr("CalculStatPlata_sCCIASScm"))
            fCFGCScm += CDbl(dr("CalculStatPlata_sCFGCScm"))
            fCFAMBPcm += CDbl(dr("CalculStatPlata_sCFAMBPcm"))
            BazaCASScm += CDbl(dr("CalculStatPlata_BazaCAScm"))
            BazaCFAMBPcm += CDbl(dr("CalculStatPlata_BazaCFAMBPcm"))
            IndS = IndS + CInt(dr("CalculStatPlata_IndS"))
            IndF = IndF + CInt(dr("CalculStatPlata_IndF"))
            IndCM = IndCM + CInt(dr("CalculStatPlata_IndCM"))
            NrZileS = NrZileS + CInt(dr("CalculStatPlata_NrZileS"))
            NrZileF = NrZileF + CInt(dr("CalculStatPlata_NrZileF"))
            TotalTichet = TotalTichet + CInt(dr("CalculStatPlata_Tichete"))

            ' Split with no arguments breaks on whitespace. Each of these five columns must hold
            ' at least eight integer tokens, or the indexing or CInt throws. Tokens are added
            ' position by position into the matching slot.
            Dim sp1 As String() = dr("CalculStatPlata_NrCazuriTipCM").ToString.Split
            NrCazTipCM1b = NrCazTipCM1b + CInt(sp1(0))
            NrCazTipCM2b = NrCazTipCM2b + CInt(sp1(1))
            NrCazTipCM3b = NrCazTipCM3b + CInt(sp1(2))
            NrCazTipCM4b = NrCazTipCM4b + CInt(sp1(3))
            NrCazTipCM7b = NrCazTipCM7b + CInt(sp1(4))
            NrCazTipCM10b = NrCazTipCM10b + CInt(sp1(5))
            NrCazTipCM13b = NrCazTipCM13b + CInt(sp1(6))
            NrCazTipCM15b = NrCazTipCM15b + CInt(sp1(7))

            sp1 = dr("CalculStatPlata_NrZileTipCMs").ToString.Split
            NrZiTipCM1b = NrZiTipCM1b + CInt(sp1(0))
            NrZiTipCM2b = NrZiTipCM2b + CInt(sp1(1))
            NrZiTipCM3b = NrZiTipCM3b + CInt(sp1(2))
            NrZiTipCM4b = NrZiTipCM4b + CInt(sp1(3))
            NrZiTipCM7b = NrZiTipCM7b + CInt(sp1(4))
            NrZiTipCM10b = NrZiTipCM10b + CInt(sp1(5))
            NrZiTipCM13b = NrZiTipCM13b + CInt(sp1(6))
            NrZiTipCM15b = NrZiTipCM15b + CInt(sp1(7))

            sp1 = dr("CalculStatPlata_NrZileTipCMf").ToString.Split
            NrZiTipCM1f = NrZiTipCM1f + CInt(sp1(0))
            NrZiTipCM2f = NrZiTipCM2f + CInt(sp1(1))
            NrZiTipCM3f = NrZiTipCM3f + CInt(sp1(2))
            NrZiTipCM4f = NrZiTipCM4f + CInt(sp1(3))
            NrZiTipCM7f = NrZiTipCM7f + CInt(sp1(4))
            NrZiTipCM10f = NrZiTipCM10f + CInt(sp1(5))
            NrZiTipCM13f = NrZiTipCM13f + CInt(sp1(6))
            NrZiTipCM15f = NrZiTipCM15f + CInt(sp1(7))

            sp1 = dr("CalculStatPlata_IndTipCMs").ToString.Split
            iNrIndim1b = iNrIndim1b + CInt(sp1(0))
            iNrIndim2b = iNrIndim2b + CInt(sp1(1))
            iNrIndim3b = iNrIndim3b + CInt(sp1(2))
            iNrIndim4b = iNrIndim4b + CInt(sp1(3))
            iNrIndim7b = iNrIndim7b + CInt(sp1(4))
            iNrIndim10b = iNrIndim10b + CInt(sp1(5))
            iNrIndim13b = iNrIndim13b + CInt(sp1(6))
            iNrIndim15b = iNrIndim15b + CInt(sp1(7))

            sp1 = dr("CalculStatPlata_IndTipCMf").ToString.Split
            iNrIndim1f = iNrIndim1f + CInt(sp1(0))
            iNrIndim2f = iNrIndim2f + CInt(sp1(1))
            iNrIndim3f = iNrIndim3f + CInt(sp1(2))
            iNrIndim4f = iNrIndim4f + CInt(sp1(3))
            iNrIndim7f = iNrIndim7f + CInt(sp1(4))
            iNrIndim10f = iNrIndim10f + CInt(sp1(5))
            iNrIndim13f = iNrIndim13f + CInt(sp1(6))
            iNrIndim15f = iNrIndim15f + CInt(sp1(7))

            TotalRestPlata = TotalRestPlata + CInt(dr("CalculStatPlata_RestPlata"))
            ' Total realized income covers both the ordinary and the exempt part, whatever the
            ' exemption flag, unlike the CAM bases above.
            TotalVenitSalariati = TotalVenitSalariati + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatScutit"))
            TotalVenit = TotalVenit + CInt(dr("CalculStatPlata_VenitTotal"))
            ' Only work-condition codes 1 to 4 are summed; any other code adds nothing. Code 1
            ' also includes VenitLSC, while codes 2 to 4 do not.
            Select Case CInt(dr("CalculStatPlata_ConditiiMunca"))
                Case 1
                    VenitCond1 = VenitCond1 + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatSCutit")) + _
                                    CInt(dr("CalculStatPlata_VenitLSC"))
                Case 2
                    VenitCond2 = VenitCond2 + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatSCutit"))
                Case 3
                    VenitCond3 = VenitCond3 + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatSCutit"))
                Case 4
                    VenitCond4 = VenitCond4 + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatSCutit"))
            End Select
            ' Pensioners add their income and both indemnities to separate totals, and are counted
            ' in nrPens.
            If CBool(dr("CalculStatPlata_Pensionar")) = True Then
                Pens_Venit = Pens_Venit + CInt(dr("CalculStatPlata_VenitTotalRealizat")) + CInt(dr("CalculStatPlata_VenitTotalRealizatSCutit"))
                Pens_IndS = Pens_IndS + CInt(dr("CalculStatPlata_IndS"))
                Pens_IndF = Pens_IndF + CInt(dr("CalculStatPlata_IndF"))
                nrPens = nrPens + 1
            End If
        Next

        ' All summary columns are written to the row supplied by iciFisa, which is then saved with
        ' UpdateDataRowInterogare.
        drStatPlata = iciFisa.drImput

        ' The stored IPV is ordinary plus exempt tax, while StatePlata_IPVscutit holds the exempt
        ' part alone. StatePlata_aCASS is built the same way from fCASS and NrCASSScutite.
        drStatPlata("StatePlata_IPV") = ImpozitPV + ImpozitPVscutit
        drStatPlata("StatePlata_IPVscutit") = ImpozitPVscutit
        drStatPlata("StatePlata_IPVstc") = ImpozitPVstc
        drStatPlata("StatePlata_IPVlsc") = ImpozitPVlsc
        drStatPlata("StatePlata_VenitCO") = TotalVenitCO
        drStatPlata("StatePlata_VenitSTC") = TotalVenitSTC
        drStatPlata("StatePlata_VenitLSC") = TotalVenitLSC
        drStatPlata("StatePlata_Sporuri") = TotalSporuri
        drStatPlata("StatePlata_Diurna") = TotalDiurna
        drStatPlata("StatePlata_DiurnaImp") = TotalDiurnaImp
        drStatPlata("StatePlata_DiurnaNImp") = TotalDiurnaNImp
        drStatPlata("StatePlata_Retineri") = TotalRetineri
        drStatPlata("StatePlata_Penalizari") = TotalPenalizari
        drStatPlata("StatePlata_Avans") = TotalAvans
        drStatPlata("StatePlata_AvansOcazional") = TotalAvansOcazional
        drStatPlata("StatePlata_RestPlata") = TotalRestPlata
        drStatPlata("StatePlata_VenitTotalRealizat") = TotalVenitSalariati
        drStatPlata("StatePlata_VenitTotal") = TotalVenit
        drStatPlata("StatePlata_VenitPensionari") = Pens_Venit
        drStatPlata("StatePlata_VenitPensionariIndS") = Pens_IndS
        drStatPlata("StatePlata_VenitPensionariIndF") = Pens_IndF
        drStatPlata("StatePlata_OreSupZL") = nrOreSupZl
        drStatPlata("StatePlata_OreSupZN") = nrOreSupZn
        drStatPlata("StatePlata_aCAS") = fCAS
        drStatPlata("StatePlata_aCAScons") = fCAScons
        drStatPlata("StatePlata_aSOMAJ") = fSOMAJ
        drStatPlata("StatePlata_aCASS") = fCASS + NrCASSScutite
        drStatPlata("StatePlata_aCASSscutit") = NrCASSScutite
        drStatPlata("StatePlata_aCASstc") = fCASstc
        drStatPlata("StatePlata_aCASSstc") = fCASSstc
        drStatPlata("StatePlata_IPVstc") = ImpozitPVstc
        drStatPlata("StatePlata_aCASlsc") = fCASlsc
        drStatPlata("StatePlata_aCASSlsc") = fCASSlsc
        drStatPlata("StatePlata_IPVlsc") = ImpozitPVlsc
        ' Employer contributions and bases summed as Double are passed through ist.RotRON before
        ' storage. The employee amounts above were summed from CInt values and are stored as they
        ' are.
        drStatPlata("StatePlata_sCAS") = ist.RotRON(fsCAS)
        drStatPlata("StatePlata_sCASS") = ist.RotRON(fsCASS)
        drStatPlata("StatePlata_sCFAMBP") = ist.RotRON(fCFAMBP)
        drStatPlata("StatePlata_sSOMAJ") = ist.RotRON(fsSOMAJ)
        drStatPlata("StatePlata_sCCIASS") = ist.RotRON(fCCIASS)
        drStatPlata("StatePlata_sCFGCS") = ist.RotRON(fCFGCS)
        drStatPlata("StatePlata_aCAScm") = ist.RotRON(NrCASScm)
        drStatPlata("StatePlata_aSOMAJcm") = ist.RotRON(NrSomajerScm)
        drStatPlata("StatePlata_sCAScm") = ist.RotRON(fCASScm)
        drStatPlata("StatePlata_sCASScm") = ist.RotRON(fCASSscm)
        drStatPlata("StatePlata_sSOMAJcm") = ist.RotRON(fSOMAJcm)
        drStatPlata("StatePlata_sCCIASScm") = ist.RotRON(fCCIASScm)
        drStatPlata("StatePlata_sCFGCScm") = ist.RotRON(fCFGCScm)
        drStatPlata("StatePlata_sCFAMBPcm") = ist.RotRON(fCFAMBPcm)
        drStatPlata("StatePlata_IndS") = IndS
        drStatPlata("StatePlata_IndF") = IndF
        drStatPlata("StatePlata_Indcm") = IndCM
        drStatPlata("StatePlata_BazaCAScm") = ist.RotRON(BazaCASScm)
        drStatPlata("StatePlata_BazaCAM") = ist.RotRON(TotalVenitRealizat)
        drStatPlata("StatePlata_BazaCAMconstr") = ist.RotRON(TotalVenitRealizatConstr)
        ' iscom.psCAM is applied as a percentage of each base. Example: a base of 10000 with psCAM
        ' 2 gives 10000 × 2 × 0.01 = 200, before RotRON.
        drStatPlata("StatePlata_sCAM") = ist.RotRON(TotalVenitRealizat * iscom.psCAM * 0.01)
        drStatPlata("StatePlata_sCAMconstr") = ist.RotRON(TotalVenitRealizatConstr * iscom.psCAM * 0.01)
        drStatPlata("StatePlata_BazaCFAMBPcm") = ist.RotRON(BazaCFAMBPcm)
        Dim scutFCCI As Integer = 0
        ' scutFCCI is the smaller of the rounded CCIASS total and IndF. Example: CCIASS 300 with
        ' IndF 500 gives 300, and CCIASS 300 with IndF 200 gives 200.
        If ist.RotRON(fCCIASS) >= CInt(drStatPlata("StatePlata_IndF")) Then
            scutFCCI = drStatPlata("StatePlata_IndF")
        Else
            scutFCCI = ist.RotRON(fCCIASS)
            Dim rezCCI As Integer = CInt(drStatPlata("StatePlata_IndF")) - ist.RotRON(fCCIASS)
        End If
        ' Employee contributions and ordinary IPV are added unrounded. Employer contributions are
        ' added after RotRON. scutFCCI is then subtracted and TotalDiurnaImp minus TotalDiurna is
        ' added. Exempt IPV and exempt CASS are not part of this sum.
        drStatPlata("StatePlata_TotalObligatii") = ImpozitPV + fCAS + fCAScons + fSOMAJ + fCASS + ist.RotRON(fsCAS) + ist.RotRON(fsCASS) + _
            ist.RotRON(fsSOMAJ) + ist.RotRON(fCCIASS) + ist.RotRON(fCFGCS) + ist.RotRON(fCFAMBP) - scutFCCI + (TotalDiurnaImp - TotalDiurna)
        drStatPlata("StatePlata_NrSalariati") = nrpers
        drStatPlata("StatePlata_NrPensionari") = nrPens
        drStatPlata("StatePlata_NrPersHandicap") = nrPersHandicap

        ' Runs after the employee, pensioner and disability counts are on the row, and receives
        ' the disability count directly.
        CalculContributiePersHandcap(drStatPlata, nrPersHandicap)

        drStatPlata("StatePlata_NrSalSOMAJ") = nrS
        drStatPlata("StatePlata_NrSalCAS") = nrT
        drStatPlata("StatePlata_NrSalCCI") = nrC
        ' Packed as four space-separated totals in work-condition order 1 to 4, the same format
        ' that is split when rows are read.
        drStatPlata("StatePlata_TotalVenitConditiiMunca") = VenitCond1 & " " & VenitCond2 & " " & VenitCond3 & " " & VenitCond4
        ' Each eight-slot total is rebuilt as space-separated numbers in the slot order 1, 2, 3,
        ' 4, 7, 10, 13, 15 used when splitting.
        drStatPlata("StatePlata_NrCazuriTipCM") = NrCazTipCM1b & " " & NrCazTipCM2b & " " & NrCazTipCM3b & " " & NrCazTipCM4b & " " & _
            NrCazTipCM7b & " " & NrCazTipCM10b & " " & NrCazTipCM13b & " " & NrCazTipCM15b
        drStatPlata("StatePlata_NrZileTipCMs") = iNrIndim1b & " " & iNrIndim2b & " " & iNrIndim3b & " " & iNrIndim4b & " " & _
            iNrIndim7b & " " & iNrIndim10b & " " & iNrIndim13b & " " & iNrIndim15b
        drStatPlata("StatePlata_NrZileTipCMf") = iNrIndim1f & " " & iNrIndim2f & " " & iNrIndim3f & " " & iNrIndim4f & " " & _
            iNrIndim7f & " " & iNrIndim10f & " " & iNrIndim13f & " " & iNrIndim15f
        drStatPlata("StatePlata_IndTipCMs") = NrZiTipCM1b & " " & NrZiTipCM2b & " " & NrZiTipCM3b & " " & NrZiTipCM4b & " " & _
            NrZiTipCM7b & " " & NrZiTipCM10b & " " & NrZiTipCM13b & " " & NrZiTipCM15b
        drStatPlata("StatePlata_IndTipCMf") = NrZiTipCM1f & " " & NrZiTipCM2f & " " & NrZiTipCM3f & " " & NrZiTipCM4f & " " & _
            NrZiTipCM7f & " " & NrZiTipCM10f & " " & NrZiTipCM13f & " " & NrZiTipCM15f

        ' Saves the summary row first, then the per-company IPV table. ReFillImput runs only after
        ' both saves.
        isi.UpdateDataRowInterogare(drStatPlata)
        ist.UpdateDataTable(dtIPV)
        iciFisa.ReFillImput()
    End Sub


End Class
