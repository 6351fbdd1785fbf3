' Computes one pay row of dtCalculStat: it reads the row's inputs, derives earnings, employee
' contributions, income tax and the amount to pay, and writes the results back into the same
' DataRow. The lichidare flag chooses between a full settlement path and an advance path.
' primulApel only decides whether the overtime breakdown is prepended to the detail text. The
' method depends on form state (intervalStat, DataStat, nrZileLucratoare, Constructii,
' AvansDinBrut and the iscom rates) and hands parts of the work to Calcul_VenituriRealizate,
' Calcul_CAS and Calcul_CASS. It then reports totals through UpdateIstVenituri.
Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm


    ''' <summary>
    ''' idCalculStat must be a primary key value in dtCalculStat: Rows.Find returns Nothing for an
    ''' unknown key, and the very next read from the row would then throw.
    ''' </summary>
    Public Sub CalculLinieStat(ByVal idCalculStat As Integer, ByVal lichidare As Boolean, ByVal primulApel As Boolean)
        ' Locals that a branch never assigns keep their default 0 and still flow into the sums
        ' below; for example, VenitNetScutit is 0 outside the construction path and AvansOcazional
        ' is 0 unless lichidare.
        Dim VenitNet, VenitNetScutit, VenitNetstc, VenitNetlsc, sCAS, CASS, aCASCM, CAS_cm, dsCAS_cm, dsCASS_cm As Double
        Dim sSOMAJconst, sCCIASconst, sFGCSconst, sCFAMBPconst, sCAM, DeducereTotal, DeducereBESup, VenitBazaCalculScutit, IPVscutit As Double
        Dim AvansOcazional, ceCalcul, totCostSalarial, costSalarialZilnic, costSalarialOra As Double
        Dim aCAS, aCAS_cons, aCAS_stc, aCAS_lsc, aCASS, aCASS_cons, CASSscutit, aCASS_stc, aCASS_lsc As Integer
        Dim asigScutConstr As Boolean
        Dim sCAScm As Double

        Dim SalariuTarifar, OreRealizate, OreRealizateSAL, SalariuRealizat, SporOSZNL, SporOSZL, norma, salSombrero As Double
        Dim penalizari, Retineri, Tichete, VenitBaza, IndCM, IndNoIPV, VenitTotal, IndemnizatiiSpor, IPVVenitTotalRealizat, IndMedicalImp As Double
        Dim ZileCM, ZileCO, VenitCO, ZileCP, VenitCP, nrZileSTC, nrzileLSC, ZileDetD1, ZileDetD2, zilePontaj, ZileTotal As Double
        Dim OreSuplZNLuna, OreSuplZ8Luna, IndS, IndF, NrZileS, NrZileF, ceDiurnaImp, aSOMAJCalc, psSOMAJ, sCCIAS, sFGCS, sCFAMBP As Double
        Dim aCASSCM, sCASSCM, aSOMAJCM, sSOMAJCM, sCCIASSCM, sCFGCSCM, sCFAMBPCM As Double
        Dim VenitBazaCalcul, IPV, IPVstc, IPVlsc, SalariuNet, Avans, RestPlata As Double
        Dim BazaCASCM, BazaCAMCM, BazaCFAMBPCM, VenitSTC, VenitLSC As Double

        Dim PersoaneIntretinere, CopiiEleviIntretinere, aSOMAJ As Integer
        Dim fctBaza As Boolean = True
        Dim ceIPV As Integer = 0
        Dim pensionar, scutireOUG0417 As Boolean
        Dim regie As Boolean = False
        Dim varstaSub26 As Boolean = False
        Dim pilon2 As Boolean = False

        Dim nextRowCalculStat As DataRow = dtCalculStat.Rows.Find(idCalculStat)
        Dim denumire As String = nextRowCalculStat("CalculStatPlata_Denumire")
        Dim idIstPers As String = nextRowCalculStat("CalculStatPlata_IdSalariat")

        ' Loads the MatrixPontaj rows whose Data equals the first day of the interval, formatted
        ' for SQL by ist.GetDateForSQL.
        ist.GetFilledTable("MatrixPontaj", "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime.Data) & "'")

        ' CInt rounds these columns to whole hours, half to even, so 7.5 becomes 8.
        OreRealizateSAL = CInt(nextRowCalculStat("CalculStatPlata_OreRealizate"))
        OreSuplZNLuna = CInt(nextRowCalculStat("CalculStatPlata_OreSupZN"))
        OreSuplZ8Luna = CInt(nextRowCalculStat("CalculStatPlata_OreSupZL"))
        SalariuTarifar = nextRowCalculStat("CalculStatPlata_SalariuIncadrare")
        SporOSZNL = nextRowCalculStat("CalculStatPlata_SporOreSupZN")
        SporOSZL = nextRowCalculStat("CalculStatPlata_SporOreSupZL")
        norma = nextRowCalculStat("CalculStatPlata_NormaOre")

        ' A zero here means income tax is computed on the main base; any other value forces IPV to
        ' 0 further down, while the STC and LSC taxes are still computed.
        ceIPV = nextRowCalculStat("CalculStatPlata_PlataIPV")

        pensionar = nextRowCalculStat("CalculStatPlata_Pensionar")
        scutireOUG0417 = nextRowCalculStat("CalculStatPlata_ScutireOUG0417")
        fctBaza = nextRowCalculStat("CalculStatPlata_FunctiaDeBaza")
        regie = nextRowCalculStat("CalculStatPlata_Regie")
        pilon2 = nextRowCalculStat("CalculStatPlata_Pilon2")

        ' These are Integer, so each value assigned to them is rounded to a whole number; OreOSZL
        ' and OreOSZNL hold money amounts, not hours.
        Dim OreLegale, OreOSZL, OreOSZNL, OreLegaleConstr As Integer
        Dim VenitTotalRealizatScutit, VenitTotalRealizat, VenitFaraTaxe, sumaScutita As Double
        Dim _pdsCAS_OUG103 As Boolean
        Dim dif_CASS As Integer

        ' ToString turns a DBNull into an empty string, which matches no Case below and leaves
        ' sCAScm at 0.
        Dim conditiiMunca As String = nextRowCalculStat("CalculStatPlata_ConditiiMunca").ToString

        ' Only "1" assigns a rate, iscom.psCAScn, and only for periods before 2018; "2" and "3"
        ' just show a message, so sCAScm stays 0 in every other case.
        Select Case conditiiMunca
            Case "1"
                If (DataStat < ist.GetData(1, 1, 2018)) Then
                    sCAScm = iscom.psCAScn
                Else
                    sCAScm = 0
                End If
            Case "2"
                MsgBox("Nu este tratat sCAS la conditii de muncă = 2")
            Case "3"
                MsgBox("Nu este tratat sCAS la conditii de muncă = 3")
        End Select

        PersoaneIntretinere = nextRowCalculStat("CalculStatPlata_PersoaneIntretinere")
        CopiiEleviIntretinere = nextRowCalculStat("CalculStatPlata_CopiiEleviIntretinere")

        varstaSub26 = nextRowCalculStat("CalculStatPlata_VarstaSub26")

        ceDiurnaImp = nextRowCalculStat("CalculStatPlata_DiurnaImp")

        '> Sporuri
        salSombrero = nextRowCalculStat("CalculStatPlata_Sporuri")

        IndemnizatiiSpor = nextRowCalculStat("CalculStatPlata_VenitAsimAvantajeNEimp")

        ' Holds 33% of the tariff salary, e.g. 3000 gives 990; it is only stored back in
        ' ValPlafon33Neimp at the end.
        IPVVenitTotalRealizat = ist.RotRON((SalariuTarifar * 33) / 100)
        IndMedicalImp = nextRowCalculStat("CalculStatPlata_VenitAsimAvantajeImp")

        '> Penalizari
        penalizari = nextRowCalculStat("CalculStatPlata_Penalizari")

        '> Tichete
        Tichete = nextRowCalculStat("CalculStatPlata_Tichete")

        Retineri = nextRowCalculStat("CalculStatPlata_Retineri")

        ' ZILE
        ZileCO = nextRowCalculStat("CalculStatPlata_ZileCO")
        ZileCP = nextRowCalculStat("CalculStatPlata_ZileCP")
        nrZileSTC = nextRowCalculStat("CalculStatPlata_NrZileSTC")
        nrzileLSC = nextRowCalculStat("CalculStatPlata_NrZileLSC")
        ZileDetD1 = nextRowCalculStat("CalculStatPlata_ZileDetasareD1")
        ZileDetD2 = nextRowCalculStat("CalculStatPlata_ZileDetasareD2")

        VenitCO = nextRowCalculStat("CalculStatPlata_VenitCO")
        VenitCP = nextRowCalculStat("CalculStatPlata_VenitCP")
        VenitSTC = nextRowCalculStat("CalculStatPlata_VenitSTC")
        VenitLSC = nextRowCalculStat("CalculStatPlata_VenitLSC")

        Avans = nextRowCalculStat("CalculStatPlata_Avans")
        ' The occasional advance is read only when settling; on the advance path it stays 0.
        If lichidare Then
            AvansOcazional = nextRowCalculStat("CalculStatPlata_AvansOcazional")
        End If

        ZileCM = nextRowCalculStat("CalculStatPlata_ZileCM")  'numar zile concediu medical
        NrZileS = nextRowCalculStat("CalculStatPlata_NrZileS")
        NrZileF = nextRowCalculStat("CalculStatPlata_NrZileF")

        IndS = nextRowCalculStat("CalculStatPlata_IndS")
        IndF = nextRowCalculStat("CalculStatPlata_IndF")
        IndNoIPV = nextRowCalculStat("CalculStatPlata_IndNoIPV")

        aSOMAJCM = nextRowCalculStat("CalculStatPlata_aSOMAJcm")
        aCASSCM = nextRowCalculStat("CalculStatPlata_aCASScm")
        sCASSCM = nextRowCalculStat("CalculStatPlata_sCASScm")
        sSOMAJCM = nextRowCalculStat("CalculStatPlata_sSOMAJcm")
        sCCIASSCM = nextRowCalculStat("CalculStatPlata_sCCIASScm")
        sCFGCSCM = nextRowCalculStat("CalculStatPlata_sCFGCScm")
        sCFAMBPCM = nextRowCalculStat("CalculStatPlata_sCFAMBPcm")

        ' CInt drops the fractional part of these bases by rounding, half to even, before they
        ' reach Calcul_CAS and sCAM.
        BazaCASCM = CInt(nextRowCalculStat("CalculStatPlata_BazaCAScm"))
        BazaCAMCM = CInt(nextRowCalculStat("CalculStatPlata_BazaCAMcm"))
        BazaCFAMBPCM = CInt(nextRowCalculStat("CalculStatPlata_BazaCFAMBPcm"))

        ' A norma of -1 skips the whole calculation, including every write-back and
        ' UpdateIstVenituri, so the row keeps the values it had on entry.
        If norma <> -1 Then
            ' Normal hours for the month: working days times the daily norm, e.g. 21 × 8 = 168. It
            ' is the hourly-rate divisor below, and on the advance path it replaces the realised
            ' hours.
            OreRealizate = intervalStat.NrZileLucratoare * norma

            OreLegale = 0
            OreOSZL = 0
            OreOSZNL = 0
            OreLegaleConstr = 0
            Dim salarPeBazaInreg As Double = 0

            If lichidare Then
                If regie Then
                    ' With regie set, the hourly rate uses a fixed 21 days instead of the
                    ' interval's working days, e.g. 4200 / (21 × 8) = 25.
                    salarPeBazaInreg = (SalariuTarifar / (21 * norma))
                Else
                    ' Otherwise the tariff salary is spread over this month's normal hours, e.g.
                    ' 3360 / 168 = 20.
                    salarPeBazaInreg = (SalariuTarifar / OreRealizate)
                End If

                ' Hours paid at the plain rate are the realised hours minus both kinds of
                ' overtime, e.g. 184 − 8 − 8 = 168.
                OreLegale = OreRealizateSAL - OreSuplZ8Luna - OreSuplZNLuna

                ' This is the plain pay amount (rate × hours), e.g. 20 × 168 = 3360, not a count
                ' of hours.
                OreLegaleConstr = ist.RotRON(salarPeBazaInreg * OreLegale)

                ' Overtime is paid as rate × hours, then raised by the spor percent. With 8 hours
                ' at 20 and a 75% spor: 160 × 1.75 = 280. Storing to an Integer rounds half to
                ' even, so 17.5 becomes 18.
                OreOSZL = ist.RotRON(salarPeBazaInreg * OreSuplZ8Luna)
                OreOSZL = OreOSZL * (1 + SporOSZL / 100)

                OreOSZNL = ist.RotRON(salarPeBazaInreg * OreSuplZNLuna)
                OreOSZNL = OreOSZNL * (1 + SporOSZNL / 100)

                ' Realised salary is the plain pay plus both overtime amounts, e.g. 3360 + 280 + 0
                ' = 3640.
                SalariuRealizat = OreLegaleConstr + OreOSZL + OreOSZNL

                ' Days of attendance are derived from hours and can be fractional, e.g. 172 / 8 =
                ' 21.5.
                zilePontaj = OreRealizateSAL / norma

                ' When there are no attendance, CO, CP, STC or D1 days but a spor or IndMedicalImp
                ' is present, the user is asked whether to keep it; answering No clears both
                ' amounts. CM and LSC days do not count for this check.
                If zilePontaj + ZileCO + ZileCP + nrZileSTC + ZileDetD1 = 0 And (salSombrero > 0 OrElse IndMedicalImp > 0) Then
                    If MessageBox.Show(denumire & vbCrLf & "Spor: " & IIf(salSombrero > 0, salSombrero, IndMedicalImp).ToString & " nu este permis cu zile pontaj + zile CO + zile STC + zile DetD1= 0" & vbCrLf & "Doriți sa păstrăm sporul pentru această lună?", "Confirmare", MessageBoxButtons.YesNo) = DialogResult.No Then
                        salSombrero = 0
                        IndMedicalImp = 0
                    End If
                ElseIf (zilePontaj + ZileCO + ZileCP = 0 AndAlso nrZileSTC > 0) And (salSombrero > 0 OrElse IndMedicalImp > 0) AndAlso MessageBox.Show(denumire & vbCrLf & "Spor: " & IIf(salSombrero > 0, salSombrero, IndMedicalImp).ToString & " sa ramana in contextul zile STC = " & nrZileSTC & "?", "Confirmare", MessageBoxButtons.YesNo) = DialogResult.No Then
                    ' The second case covers no attendance, CO or CP days but some STC days. The
                    ' AndAlso chain shows the question only when a spor or IndMedicalImp exists,
                    ' and answering No clears both.
                    salSombrero = 0
                    IndMedicalImp = 0
                End If

                ' The base excludes Tichete and the sick-leave indemnities, which are added
                ' separately; penalties are the only subtraction.
                VenitBaza = SalariuRealizat + VenitCO + VenitCP + salSombrero + IndMedicalImp + ceDiurnaImp - penalizari

                ' Unlike the spor check above, this total also counts CM and LSC days; it divides
                ' the employer cost per day further down.
                ZileTotal = ZileCM + ZileCO + ZileCP + zilePontaj + nrZileSTC + nrzileLSC + ZileDetD1

                ' The breakdown is prepended to whatever SporuriDetalii already holds, so it is
                ' written only on the first call; running it again would stack a second copy. The
                ' three conditions below are mutually exclusive, e.g. "PNZL 3360 lei, Spor OSZL
                ' 280 lei".
                If primulApel Then
                    If OreOSZL > 0 And OreOSZNL = 0 Then
                        If nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "" Then
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZL " & OreOSZL & " lei"
                        Else
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZL " & OreOSZL & " lei, " & nextRowCalculStat("CalculStatPlata_SporuriDetalii")
                        End If
                    End If

                    If OreOSZNL > 0 And OreOSZL = 0 Then
                        If nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "" Then
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZNL " & OreOSZNL & " lei"
                        Else
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZNL " & OreOSZNL & " lei, " & nextRowCalculStat("CalculStatPlata_SporuriDetalii")
                        End If
                    End If

                    If OreOSZNL > 0 And OreOSZL > 0 Then
                        If nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "" Then
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZL " & OreOSZL & " lei, " & "Spor OSZNL " & OreOSZNL & " lei"
                        Else
                            nextRowCalculStat("CalculStatPlata_SporuriDetalii") = "PNZL " & OreLegaleConstr & " lei, " & "Spor OSZL " & OreOSZL & " lei, " & "Spor OSZNL " & OreOSZNL & " lei, " & nextRowCalculStat("CalculStatPlata_SporuriDetalii")
                        End If
                    End If
                End If

            Else
                ' Advance path: the AvansCM column holds the advance percent, e.g. 50.
                ceCalcul = CInt(nextRowCalculStat("CalculStatPlata_AvansCM"))

                zilePontaj = OreRealizateSAL / norma
                ZileTotal = zilePontaj + ZileCO + ZileCP + ZileCM + nrZileSTC + nrzileLSC + ZileDetD1

                ' The advance is based on the full tariff salary only when total days exceed that
                ' percent of nrZileLucratoare, e.g. 21 days at 50% gives a threshold of 10.5, so
                ' 11 days qualifies.
                If ZileTotal > nrZileLucratoare * ceCalcul / 100 Then
                    SalariuRealizat = SalariuTarifar

                    VenitBaza = SalariuRealizat
                    OreRealizateSAL = OreRealizate

                    ' On this path ZileTotal is set to 15 or 0, and only the percent check near
                    ' the end reads it.
                    ZileTotal = 15
                Else
                    SalariuRealizat = 0
                    VenitBaza = 0

                    OreRealizateSAL = 0

                    ZileTotal = 0
                End If
            End If

            ' Sick-leave indemnities are the two parts added together and join VenitTotal but not
            ' VenitBaza.
            IndCM = IndS + IndF

            VenitTotal = VenitBaza + IndCM

            VenitTotalRealizatScutit = 0
            VenitTotalRealizat = 0
            VenitFaraTaxe = 0

            ' The construction flag is set only when Constructii is on and VenitTotal reaches
            ' iscom.pSalMinC; otherwise it keeps its default False for every branch below.
            If Constructii And VenitTotal >= iscom.pSalMinC Then
                asigScutConstr = True
            End If

            sumaScutita = 0

            ' These four totals are zeroed and then passed in; nothing else in this method assigns
            ' them before they are read. On the advance path salarPeBazaInreg is 0.
            Calcul_VenituriRealizate(VenitTotalRealizatScutit, VenitTotalRealizat, VenitFaraTaxe, VenitBaza, asigScutConstr,
                SalariuTarifar, VenitTotal, Tichete, norma, salarPeBazaInreg, OreRealizateSAL, OreRealizate, sumaScutita)

            ' The flag is reset before Calcul_CAS and stored in MajoratOUG0407 right after it.
            _pdsCAS_OUG103 = False

            ' The days argument leaves out ZileCM, which is passed on its own; sCAScm comes from
            ' the working-conditions Select above. aCAS, aCAS_cons, aCAS_stc, aCAS_lsc, dsCAS_cm
            ' and aCASCM are assigned nowhere else here.
            Calcul_CAS(VenitBaza, VenitTotalRealizatScutit, VenitTotalRealizat, BazaCASCM, zilePontaj + ZileCO + ZileCP + nrZileSTC + nrzileLSC + ZileDetD1, ZileCM, scutireOUG0417, aCAS, aCAS_cons, aCAS_stc, aCAS_lsc, 0, aCASCM, sCAScm, sCAS, dsCAS_cm, CAS_cm, _pdsCAS_OUG103, CBool(nextRowCalculStat("CalculStatPlata_ExceptieOUG8")), CStr(nextRowCalculStat("CalculStatPlata_codTipAsigurat")), asigScutConstr, pilon2, VenitSTC, VenitLSC)

            nextRowCalculStat("CalculStatPlata_MajoratOUG0407") = _pdsCAS_OUG103

            dif_CASS = 0

            ' idIstPers must hold a numeric string, because CInt converts it. aCASS, aCASS_cons,
            ' the STC and LSC parts, CASSscutit and dsCASS_cm are assigned nowhere else here.
            Calcul_CASS(VenitBaza, VenitTotalRealizatScutit, VenitTotalRealizat, Tichete, scutireOUG0417, zilePontaj + ZileCO + ZileCP + nrZileSTC + nrzileLSC + ZileDetD1, 0, aCASS_stc, aCASS_lsc, aCASS, aCASS_cons, CASSscutit, CASS, dsCASS_cm, aCASSCM, sCASSCM, ceIPV, 0, CInt(idIstPers), SalariuTarifar, dif_CASS, CStr(nextRowCalculStat("CalculStatPlata_codTipAsigurat")), asigScutConstr, VenitSTC, VenitLSC)

            nextRowCalculStat("CalculStatPlata_DiferentaCASS") = dif_CASS
            ' A negative difference only triggers a message; the calculation goes on and the value
            ' is already stored.
            If dif_CASS < 0 Then
                MsgBox("Aberație la OUG 3/2018: " & denumire)
            End If

            ' The employee unemployment contribution exists only before 2018: a percent of
            ' VenitBaza (0 for pensioners) plus the sick-leave part, e.g. 3000 × 0.5% = 15. From
            ' 2018 on it is 0.
            If DataStat < ist.GetData(1, 1, 2018) Then
                If Not pensionar Then
                    aSOMAJCalc = VenitBaza * (iscom.paSOMAJ / 100)
                Else
                    aSOMAJCalc = 0
                End If

                aSOMAJ = ist.RotRON(aSOMAJCalc + aSOMAJCM)
            Else
                aSOMAJ = 0
            End If

            ' The net before tax depends on the period. From 2025, and from 2019 without the
            ' construction flag, the employee contributions net of the dsCAS_cm and dsCASS_cm
            ' parts are taken from VenitTotal, e.g. 5000 − (1250 + 500) = 3250. Before 2019,
            ' aSOMAJ is also subtracted.
            If DataStat >= ist.GetData(1, 1, 2025) Then
                VenitNet = VenitTotal - (aCAS - dsCAS_cm + aCASS - dsCASS_cm)
                VenitNetstc = VenitSTC - (aCAS_stc + aCASS_stc)
                VenitNetlsc = VenitLSC - (aCAS_lsc + aCASS_lsc)
            ElseIf DataStat >= ist.GetData(1, 1, 2019) Then
                If asigScutConstr Then
                    ' The exempt construction income plus IndCM is capped at iscom.pSalMaxC. With
                    ' 12000 against a cap of 10000, the extra 2000 moves into the taxable
                    ' VenitNet, and VenitNetScutit is computed from 10000. aCASS_cons is
                    ' subtracted only from the exempt part.
                    If VenitTotalRealizatScutit + IndCM <= iscom.pSalMaxC Then
                        VenitNet = VenitTotalRealizat - (aCAS + (aCASS - aCASS_cons))
                        VenitNetScutit = VenitTotalRealizatScutit + IndCM - aCAS_cons - aCASS_cons
                    ElseIf VenitTotalRealizatScutit + IndCM > iscom.pSalMaxC Then
                        VenitNet = VenitTotalRealizat + (VenitTotalRealizatScutit + IndCM - iscom.pSalMaxC) - (aCAS + (aCASS - aCASS_cons))
                        VenitNetScutit = iscom.pSalMaxC - aCAS_cons - aCASS_cons
                    End If
                    ' STC and LSC income get their own nets, which are taxed separately below.
                    VenitNetstc = VenitSTC - (aCAS_stc + aCASS_stc)
                    VenitNetlsc = VenitLSC - (aCAS_lsc + aCASS_lsc)
                Else
                    VenitNet = VenitTotal - (aCAS - dsCAS_cm + aCASS - dsCASS_cm)
                    VenitNetstc = VenitSTC - (aCAS_stc + aCASS_stc)
                    VenitNetlsc = VenitLSC - (aCAS_lsc + aCASS_lsc)
                End If
            Else
                VenitNet = VenitTotal - (aCAS + aCASS + aSOMAJ)
            End If

            ' Deductions apply only when fctBaza is True; otherwise both stay 0. Both are computed
            ' from VenitTotal plus Tichete.
            If fctBaza Then
                DeducereTotal = CalculDeducere(VenitTotal + Tichete, PersoaneIntretinere)
                DeducereBESup = CalculDeducereSuplimentara(VenitTotal + Tichete, varstaSub26, CopiiEleviIntretinere)
            End If

            ' Taxable base: the net minus income not subject to IPV, plus tickets, minus
            ' deductions and the untaxed income from Calcul_VenituriRealizate.
            VenitBazaCalcul = VenitNet - IndNoIPV + Tichete - DeducereTotal - DeducereBESup - VenitFaraTaxe

            If DataStat >= ist.GetData(1, 1, 2019) Then
                If asigScutConstr Then
                    ' With the construction flag from 2019, a positive VenitNet keeps the base
                    ' above and uses VenitNetScutit as the exempt base. Otherwise the taxable base
                    ' becomes sumaScutita, and tickets beyond it plus the deductions reduce the
                    ' exempt base instead.
                    If VenitNet > 0 Then
                        VenitBazaCalcul = VenitNet - IndNoIPV + Tichete - DeducereTotal - DeducereBESup - VenitFaraTaxe
                        VenitBazaCalculScutit = VenitNetScutit
                    Else
                        VenitBazaCalcul = sumaScutita
                        VenitBazaCalculScutit = VenitNetScutit - IndNoIPV + (Tichete - sumaScutita) - DeducereTotal - DeducereBESup
                    End If
                End If
            End If

            ' Both bases are clamped at 0 so that deductions larger than income cannot produce a
            ' negative tax.
            If VenitBazaCalcul < 0 Then
                VenitBazaCalcul = 0
            End If
            If VenitBazaCalculScutit < 0 Then
                VenitBazaCalculScutit = 0
            End If

            ' With ceIPV = 0 the tax is the base times iscom.pIPV through ist.RotRON, e.g. 2000 ×
            ' 10% = 200.
            If ceIPV = 0 Then
                If DataStat >= ist.GetData(1, 1, 2019) Then
                    IPV = ist.RotRON(VenitBazaCalcul * iscom.pIPV / 100)
                Else
                    IPV = ist.RotRON(VenitBazaCalcul * iscom.pIPV / 100)
                End If
                IPVstc = ist.RotRON(VenitNetstc * iscom.pIPV / 100)
                IPVlsc = ist.RotRON(VenitNetlsc * iscom.pIPV / 100)
            Else
                IPV = 0
                IPVstc = ist.RotRON(VenitNetstc * iscom.pIPV / 100)
                IPVlsc = ist.RotRON(VenitNetlsc * iscom.pIPV / 100)
            End If

            ' From 2019 the net pay adds the main, exempt, STC and LSC nets minus their taxes.
            ' Before 2019 the STC and LSC nets are never assigned, so only VenitNet − IPV applies.
            If DataStat >= ist.GetData(1, 1, 2019) Then
                SalariuNet = VenitNet + VenitNetScutit - IPV + VenitNetstc - IPVstc + VenitNetlsc - IPVlsc
            Else
                SalariuNet = VenitNet - IPV
            End If

            ' Pay due on settlement, e.g. 3000 − 1000 − 0 − 200 = 1800. On the advance path this
            ' value is replaced below.
            RestPlata = SalariuNet - Avans - AvansOcazional - Retineri

            ' Realised hours of -1 or less zero the net, advance, amount to pay, base and total;
            ' contributions and tax already computed are still written.
            If OreRealizateSAL <= -1 Then
                VenitNet = 0
                Avans = 0
                RestPlata = 0
                VenitBaza = 0
                VenitTotal = 0
            End If

            ' Employer cost on settlement depends on the period. From 2019, sCAM is a percent of
            ' VenitBaza plus the CM base minus VenitSTC, e.g. 5000 at a psCAM of 2 gives 100.
            If lichidare Then
                Select Case True
                    Case DataStat >= #1/1/2019#
                        If asigScutConstr Then
                            sCAM = (VenitBaza + BazaCAMCM - VenitSTC) * (iscom.psCAM / 100)
                        Else
                            sCAM = (VenitBaza + BazaCAMCM - VenitSTC) * (iscom.psCAM / 100)
                        End If
                        totCostSalarial = VenitTotal + Tichete + dsCAS_cm + sCAM
                    ' For 2018, sCAM has no STC adjustment.
                    Case DataStat >= #1/1/2018# And DataStat < #1/1/2019#
                        sCAM = (VenitBaza + BazaCAMCM) * (iscom.psCAM / 100)
                        totCostSalarial = VenitTotal + Tichete + dsCAS_cm + sCAM
                    ' Before 2018 the employer cost is built from separate unemployment, CCI, FGCS
                    ' and, when iscom.DatoreazaRiscAcc is set, CFAMBP amounts, each with its
                    ' sick-leave part added; only on this path are the sSOMAJ, sCCIASS, sCFGCS and
                    ' sCFAMBP columns non-zero.
                    Case DataStat < #1/1/2018#
                        If Not pensionar Then
                            psSOMAJ = VenitBaza * (iscom.psSOMAJ / 100)
                        Else
                            psSOMAJ = 0
                        End If

                        sSOMAJconst = psSOMAJ + sSOMAJCM
                        sCCIAS = VenitBaza * (iscom.psCCI / 100)
                        sFGCS = VenitBaza * (iscom.psFGCS / 100)

                        If iscom.DatoreazaRiscAcc Then
                            sCFAMBP = VenitBaza * (iscom.psCFAMBP / 100)
                        Else
                            sCFAMBP = 0
                        End If
                        sCCIASconst = sCCIAS + sCCIASSCM
                        sFGCSconst = sFGCS + sCFGCSCM
                        sCFAMBPconst = sCFAMBP + sCFAMBPCM

                        totCostSalarial = VenitTotal + Tichete + sSOMAJconst + sCCIASconst + sFGCSconst + sCFAMBPconst
                End Select

                ' Daily and hourly cost divide by ZileTotal and then by norma, e.g. 5100 / 21 =
                ' 242.86 per day, then / 8 = 30.36 per hour.
                If ZileTotal > 0 Then
                    costSalarialZilnic = totCostSalarial / ZileTotal
                    costSalarialOra = costSalarialZilnic / norma
                Else
                    costSalarialZilnic = 0
                    costSalarialOra = 0
                End If

            Else
                ' If the days fall short of the percent, the percent is cut in proportion and
                ' written back. With 21 working days and 80%, the threshold is 16.8, and 15 days
                ' gives 15 × 100 / 21 ≈ 71.43.
                If ZileTotal > 0 AndAlso ZileTotal < ceCalcul * (intervalStat.NrZileLucratoare / 100) Then
                    MsgBox("Salariatul " & nextRowCalculStat("CalculStatPlata_Denumire").ToString & " are un număr total de zile mai mic de " & ceCalcul & "%" & vbCrLf &
                           "Avansul a fost diminuat proportional cu nummărul total de zile lucrate")
                    ceCalcul = (ZileTotal * 100 / intervalStat.NrZileLucratoare)
                    nextRowCalculStat("CalculStatPlata_AvansCM") = ceCalcul
                ElseIf ZileTotal = 0 Then
                    ceCalcul = 0
                End If

                ' AvansDinBrut chooses whether the percent applies to the tariff salary or to the
                ' net just computed.
                If AvansDinBrut Then
                    'Avans procentual din brut
                    RestPlata = ceCalcul * (SalariuTarifar / 100)
                Else
                    RestPlata = ceCalcul * (SalariuNet / 100)
                End If

                ' Small advances are snapped: below 50 becomes 50, and 50 to 100 becomes 100.
                ' Larger ones go to the nearest hundred, with halves rounded up: 1234 becomes 1200
                ' and 1250 becomes 1300. A zero or negative amount first becomes 50, which the
                ' check below overrides.
                If RestPlata <= 100 Then
                    If RestPlata < 50 Then
                        RestPlata = 50
                    Else
                        RestPlata = 100
                    End If
                Else
                    Dim avansInt As Integer = RestPlata
                    Dim avansSute As Decimal = avansInt / 100
                    Dim avansIntreg As Integer = Int(avansSute)
                    If (avansSute - avansIntreg) < 0.5 Then
                        RestPlata = avansIntreg * 100
                    Else
                        RestPlata = (avansIntreg + 1) * 100
                    End If
                End If

                ' A zero percent, from a failed threshold or from no days, forces the advance to 0
                ' after the snapping above.
                If ceCalcul = 0 Then
                    RestPlata = 0
                End If

            End If

            ' Write-back: money amounts go through ist.RotRON, while contribution amounts are
            ' stored as the Integer values returned by the Calcul_ methods.
            nextRowCalculStat("CalculStatPlata_VenitAsimAvantajeNEimp") = ist.RotRON(IndemnizatiiSpor)
            nextRowCalculStat("CalculStatPlata_ValPlafon33Neimp") = ist.RotRON(IPVVenitTotalRealizat)
            nextRowCalculStat("CalculStatPlata_VenitAsimAvantajeImp") = ist.RotRON(IndMedicalImp)

            nextRowCalculStat("CalculStatPlata_Sporuri") = ist.RotRON(salSombrero)
            nextRowCalculStat("CalculStatPlata_Penalizari") = ist.RotRON(penalizari)
            nextRowCalculStat("CalculStatPlata_Retineri") = ist.RotRON(Retineri)

            nextRowCalculStat("CalculStatPlata_AsigScutConstr") = asigScutConstr
            nextRowCalculStat("CalculStatPlata_SalariuRealizat") = ist.RotRON(SalariuRealizat)
            nextRowCalculStat("CalculStatPlata_VenitFaraTaxe") = ist.RotRON(VenitFaraTaxe)
            nextRowCalculStat("CalculStatPlata_VenitTotalRealizat") = ist.RotRON(VenitTotalRealizat)
            nextRowCalculStat("CalculStatPlata_VenitTotalRealizatScutit") = ist.RotRON(VenitTotalRealizatScutit)
            nextRowCalculStat("CalculStatPlata_VenitTotal") = ist.RotRON(VenitTotal)
            nextRowCalculStat("CalculStatPlata_IndS") = ist.RotRON(IndS)
            nextRowCalculStat("CalculStatPlata_IndF") = ist.RotRON(IndF)
            nextRowCalculStat("CalculStatPlata_IndCM") = ist.RotRON(IndCM)
            nextRowCalculStat("CalculStatPlata_aCAS") = aCAS
            nextRowCalculStat("CalculStatPlata_aCAScons") = aCAS_cons

            nextRowCalculStat("CalculStatPlata_aCASstc") = aCAS_stc
            nextRowCalculStat("CalculStatPlata_aCASlsc") = aCAS_lsc

            nextRowCalculStat("CalculStatPlata_aCAScm") = aCASCM

            nextRowCalculStat("CalculStatPlata_aSOMAJ") = aSOMAJ

            nextRowCalculStat("CalculStatPlata_aCASScm") = aCASSCM

            nextRowCalculStat("CalculStatPlata_aCASS") = aCASS
            nextRowCalculStat("CalculStatPlata_aCASSscutit") = CASSscutit
            nextRowCalculStat("CalculStatPlata_aCASSstc") = aCASS_stc
            nextRowCalculStat("CalculStatPlata_aCASSlsc") = aCASS_lsc

            ' The VenitBrut column receives the taxable net plus the exempt net, each passed
            ' through ist.RotRON.
            nextRowCalculStat("CalculStatPlata_VenitBrut") = ist.RotRON(VenitNet) + ist.RotRON(VenitNetScutit)
            nextRowCalculStat("CalculStatPlata_Deduceri") = ist.RotRON(DeducereTotal)

            nextRowCalculStat("CalculStatPlata_DeducereSuplimentara") = ist.RotRON(DeducereBESup)
            nextRowCalculStat("CalculStatPlata_VenitBazaCalcul") = ist.RotRON(VenitBazaCalcul)
            nextRowCalculStat("CalculStatPlata_VenitBazaCalculScutit") = ist.RotRON(VenitBazaCalculScutit)
            nextRowCalculStat("CalculStatPlata_IPV") = ist.RotRON(IPV)
            nextRowCalculStat("CalculStatPlata_IPVscutit") = ist.RotRON(IPVscutit)
            nextRowCalculStat("CalculStatPlata_IPVstc") = ist.RotRON(IPVstc)
            nextRowCalculStat("CalculStatPlata_IPVlsc") = ist.RotRON(IPVlsc)

            nextRowCalculStat("CalculStatPlata_SalariuNet") = ist.RotRON(SalariuNet)

            nextRowCalculStat("CalculStatPlata_RestPlata") = ist.RotRON(RestPlata)

            'Update in CalculStatPlata
            If lichidare Then
                nextRowCalculStat("CalculStatPlata_CostSalarial") = ist.RotRON(totCostSalarial)
                nextRowCalculStat("CalculStatPlata_CostSalarialZi") = ist.RotRON(costSalarialZilnic)
                nextRowCalculStat("CalculStatPlata_CostSalarialOra") = ist.RotRON(costSalarialOra)
            End If
            nextRowCalculStat("CalculStatPlata_sCAS") = 0
            ' sCAM and the employer totals are stored without ist.RotRON and are 0 outside the
            ' lichidare branch that sets them.
            nextRowCalculStat("CalculStatPlata_sCAM") = sCAM
            nextRowCalculStat("CalculStatPlata_sCASS") = 0
            nextRowCalculStat("CalculStatPlata_sSOMAJ") = sSOMAJconst
            nextRowCalculStat("CalculStatPlata_sCCIASS") = sCCIASconst
            nextRowCalculStat("CalculStatPlata_sCFAMBP") = sCFAMBPconst
            nextRowCalculStat("CalculStatPlata_sCFGCS") = sFGCSconst

            ' Both paths report here whenever norma is not -1. OreLegale is 0 on the advance path,
            ' and the last argument sums VenitTotal, VenitSTC and VenitLSC after each goes through
            ' ist.RotRON.
            UpdateIstVenituri(CInt(idIstPers), DataStat, denumire, OreLegale, norma, ZileCO, ZileCP, nrZileSTC, nrzileLSC, ZileDetD1, ZileCM, SalariuTarifar, ist.RotRON(VenitTotal) + ist.RotRON(VenitSTC) + ist.RotRON(VenitLSC))
        End If
    End Sub
End Class
