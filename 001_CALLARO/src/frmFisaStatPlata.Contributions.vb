' Computes the employee pension (CAS) and health (CASS) contributions for one payslip. The rules
' used depend on the form's DataStat date and on the construction flag Constructii.
' Calcul_VenituriRealizate splits realized income into exempt and non-exempt parts, may subtract
' an untaxed amount, and sets the construction flag and the taxable-ticket excess; these outputs
' match inputs that Calcul_CAS and Calcul_CASS take. Each method chooses its rule set with Select
' Case True, so the first Case that matches wins. All results come back through ByRef parameters,
' and many are set only in some branches, so any output a branch does not assign keeps the
' caller's value. Every amount is rounded with ist.RotRON, using rates and thresholds from iscom.
Imports torvaTia.isRoNumber
Imports torvaTia.IST_PUB
Imports torvaTia
Imports CALLARO.CALLARO_PUB
Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' Splits the period's realized income by DataStat. For non-construction staff near the minimum
    ''' wage, it subtracts an untaxed amount (VenitFaraTaxe) from VenitTotalRealizat; the caller
    ''' sees the reduced value. For construction staff (Constructii), it divides income into an
    ''' exempt part, up to iscom.pSalMaxC, and a non-exempt remainder, sets AsigScutConstr, and may
    ''' report taxable ticket value in difTicheteImpozabile. VenitTotalRealizatScutit is assigned
    ''' only in construction branches.
    ''' </summary>
    Private Sub Calcul_VenituriRealizate(ByRef VenitTotalRealizatScutit As Double, ByRef VenitTotalRealizatNeScutit As Double, ByRef VenitFaraTaxe As Double, ByRef VenitTotalRealizat As Double, ByRef AsigScutConstr As Boolean, _
                                         ByVal SalariuIncadrare As Double, ByVal VenitTotal As Double, ByVal Tichete As Double, ByVal NormaOre As Double, ByVal salÎncOra As Double, ByVal OreRealizate As Double, ByVal OreTotalLuna As Double, ByRef difTicheteImpozabile As Double)

        ' Cases are tested top to bottom. A DataStat earlier than the last period's start matches
        ' no Case and leaves every ByRef output unchanged.
        Select Case True
            ' In the newest period there is no construction split: AsigScutConstr and
            ' VenitTotalRealizatScutit are not touched, and only the untaxed-amount rule applies.
            Case DataStat >= ist.GetData(1, 1, 2025)
                ' Full deduction: the salary equals the minimum wage, the gross income is above
                ' the untaxed amount but not above pSalMinSup, and the hour norm is 8 or more. The
                ' whole pVenitFaraTaxe is then deducted.
                If SalariuIncadrare = iscom.pSalMin And VenitTotal > iscom.pVenitFaraTaxe And VenitTotal <= iscom.pSalMinSup And NormaOre >= 8 Then
                    VenitFaraTaxe = iscom.pVenitFaraTaxe
                    ' Both the non-exempt base and VenitTotalRealizat become realized income minus
                    ' the untaxed amount. Later contribution bases are therefore computed on the
                    ' reduced figure.
                    VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                    VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                ElseIf SalariuIncadrare = iscom.pSalMin And VenitTotal <= iscom.pSalMinSup And NormaOre >= 8 And Math.Abs(salÎncOra - (iscom.pSalMin / OreTotalLuna)) <= 3 Then
                    ' The untaxed amount is scaled by hours worked. Example: 300 × 84 / 168 = 150.
                    ' CInt rounds halves to even, so 150.5 gives 150.
                    VenitFaraTaxe = CInt(iscom.pVenitFaraTaxe * OreRealizate / OreTotalLuna)
                    VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                    VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                Else
                    ' No deduction applies, so the whole realized income is non-exempt.
                    VenitTotalRealizatNeScutit = VenitTotalRealizat
                End If

            ' The construction branches come first and each sets AsigScutConstr. Income plus
            ' tickets (VenitTotal + Tichete) is compared with the construction minimum pSalMinC
            ' and the cap pSalMaxC.
            Case DataStat >= ist.GetData(1, 7, 2024) And DataStat < ist.GetData(1, 1, 2025)
                ' Income plus tickets is below the construction minimum, but the contract salary
                ' is at least that minimum. All realized income is treated as exempt.
                If Constructii = True And VenitTotal + Tichete < iscom.pSalMinC And SalariuIncadrare >= iscom.pSalMinC Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete < iscom.pSalMinC And SalariuIncadrare < iscom.pSalMinC And (NormaOre < 8 And salÎncOra >= 17.928) Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete <= iscom.pSalMaxC Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete > iscom.pSalMaxC And VenitTotalRealizat = 0 Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = 0
                    VenitTotalRealizatNeScutit = 0
                    If VenitTotalRealizatNeScutit < 0 Then
                        VenitTotalRealizatNeScutit = 0
                    End If
                ElseIf Constructii = True And VenitTotal + Tichete > iscom.pSalMaxC And VenitTotalRealizat > 0 Then
                    ' Exempt income defaults to the cap; the remainder becomes non-exempt. Example
                    ' with cap 10000: realized 12000 gives exempt 10000 and non-exempt 2000.
                    ' Realized 9500 with tickets 800 gives exempt 9500, non-exempt 0, and 300 of
                    ' tickets reported in difTicheteImpozabile.
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = iscom.pSalMaxC
                    If VenitTotalRealizat + Tichete > iscom.pSalMaxC AndAlso VenitTotalRealizat < iscom.pSalMaxC Then
                        VenitTotalRealizatScutit = VenitTotalRealizat
                        difTicheteImpozabile = VenitTotalRealizat + Tichete - iscom.pSalMaxC
                    ElseIf VenitTotalRealizat + Tichete <= iscom.pSalMaxC Then
                        VenitTotalRealizatScutit = VenitTotalRealizat
                    End If

                    ' Non-exempt is whatever realized income exceeds the exempt part, clamped so
                    ' it never goes below zero.
                    VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitTotalRealizatScutit
                    If VenitTotalRealizatNeScutit < 0 Then
                        VenitTotalRealizatNeScutit = 0
                    End If
                Else
                    ' Same full-deduction rule as the newest period, but without the hour-norm
                    ' condition, and only for non-construction staff.
                    If Constructii = False And SalariuIncadrare = iscom.pSalMin And VenitTotal > iscom.pVenitFaraTaxe And VenitTotal <= iscom.pSalMinSup Then
                        VenitFaraTaxe = iscom.pVenitFaraTaxe
                        VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                        VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                    ElseIf Constructii = False And SalariuIncadrare < iscom.pSalMin And NormaOre < 8 And Math.Abs(salÎncOra - (iscom.pSalMin / OreTotalLuna)) <= 3 And VenitTotal <= iscom.pSalMinC Then
                        VenitFaraTaxe = CInt(iscom.pVenitFaraTaxe * OreRealizate / OreTotalLuna)
                        VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                        VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                    Else
                        VenitTotalRealizatNeScutit = VenitTotalRealizat
                    End If
                End If

            ' Construction rules are the same as in the following period. The non-construction
            ' branch differs: it adds Tichete to the income tested against the thresholds.
            Case DataStat >= ist.GetData(1, 7, 2019) And DataStat < ist.GetData(1, 7, 2024)
                If Constructii = True And VenitTotal + Tichete < iscom.pSalMinC And SalariuIncadrare >= iscom.pSalMinC Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete < iscom.pSalMinC And SalariuIncadrare < iscom.pSalMinC And (NormaOre < 8 And salÎncOra >= 17.928) Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete <= iscom.pSalMaxC Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = VenitTotalRealizat
                    VenitTotalRealizatNeScutit = 0
                ElseIf Constructii = True And VenitTotal + Tichete > iscom.pSalMaxC And VenitTotalRealizat = 0 Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = 0
                    VenitTotalRealizatNeScutit = 0
                    If VenitTotalRealizatNeScutit < 0 Then
                        VenitTotalRealizatNeScutit = 0
                    End If
                ElseIf Constructii = True And VenitTotal + Tichete > iscom.pSalMaxC And VenitTotalRealizat > 0 Then
                    AsigScutConstr = True
                    VenitTotalRealizatScutit = iscom.pSalMaxC
                    If VenitTotalRealizat + Tichete > iscom.pSalMaxC AndAlso VenitTotalRealizat < iscom.pSalMaxC Then
                        VenitTotalRealizatScutit = VenitTotalRealizat
                        difTicheteImpozabile = VenitTotalRealizat + Tichete - iscom.pSalMaxC
                    ElseIf VenitTotalRealizat + Tichete <= iscom.pSalMaxC Then
                        VenitTotalRealizatScutit = VenitTotalRealizat
                    End If

                    VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitTotalRealizatScutit
                    If VenitTotalRealizatNeScutit < 0 Then
                        VenitTotalRealizatNeScutit = 0
                    End If
                Else
                    ' Tickets count toward the income tested. Eligibility ends at pSalMinC here,
                    ' not at pSalMinSup.
                    If Constructii = False And SalariuIncadrare = iscom.pSalMin And VenitTotal + Tichete > iscom.pVenitFaraTaxe And VenitTotal + Tichete <= iscom.pSalMinC Then
                        VenitFaraTaxe = iscom.pVenitFaraTaxe
                        VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                        VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                    ElseIf Constructii = False And SalariuIncadrare < iscom.pSalMin And NormaOre < 8 And Math.Abs(salÎncOra - (iscom.pSalMin / OreTotalLuna)) <= 3 And VenitTotal + Tichete <= iscom.pSalMinC Then
                        VenitFaraTaxe = CInt(iscom.pVenitFaraTaxe * OreRealizate / OreTotalLuna)
                        VenitTotalRealizatNeScutit = VenitTotalRealizat - VenitFaraTaxe
                        VenitTotalRealizat = VenitTotalRealizat - VenitFaraTaxe
                    Else
                        VenitTotalRealizatNeScutit = VenitTotalRealizat
                    End If

                End If

        End Select

    End Sub


#Region "Calcul CAS"
    ''' <summary>
    ''' Computes pension contribution (CAS) amounts for the DataStat period. aCAS_Realizat receives
    ''' the standard-rate amount on realized income plus the sick-leave base BazaCAScm. aCAS_Cons
    ''' receives the reduced construction-rate part. aCAS_STC and aCAS_LSC are computed on two
    ''' separate incomes. aCAS_supSoc is computed at the psCAS rate. Older periods also apply a
    ''' minimum-wage floor (majorat) and a cap on the sick-leave part.
    ''' </summary>
    Private Sub Calcul_CAS(ByVal VenitTotalRealizat As Double, ByVal VenitTotalRealizatScutit As Double, ByVal VenitTotalRealizatNeScutit As Double, ByVal BazaCAScm As Double, ByVal ZileRealizate As Integer,
                           ByVal ZileCM As Integer, ByVal ScutireOUG0417 As Boolean, ByRef aCAS_Realizat As Double, ByRef aCAS_Cons As Double, ByRef aCAS_STC As Double, ByRef aCAS_LSC As Double, ByRef aCASr As Double, ByRef aCAScm As Double, _
                           ByVal psCAS As Double, ByRef sCASr As Double, ByRef aCAS_supSoc As Double, ByRef sCAScm As Double, ByRef majorat As Boolean, ByVal exceptieOUG8 As Boolean, ByVal codTipAsigurat As String, ByVal AsigScutConstr As Boolean, _
                           ByVal Pilon2 As Boolean, ByVal Venit_STC As Double, ByVal Venit_LSC As Double)

        ' Cases use date literals and are tested in order. A date that matches none reaches Case
        ' Else, which only shows a message.
        Select Case True
            Case DataStat >= #1/1/2025#
                Dim CASr_cons As Double = 0
                Dim CAScm_cons As Double = 0
                Dim aCASr_coeficientNormal As Double = 0
                Dim aCAScm_coeficientNormal As Double = 0

                ' Newest period: every base is charged at paCAS, with no construction split. Each
                ' part is rounded separately before the parts are added.
                aCASr_coeficientNormal = ist.RotRON(VenitTotalRealizat * (iscom.paCAS / 100))
                aCAScm_coeficientNormal = ist.RotRON(BazaCAScm * (iscom.paCAS / 100))

                aCAS_Realizat = aCASr_coeficientNormal + aCAScm_coeficientNormal
                ' Both construction locals stay 0, so aCAS_Cons is 0 in this period.
                aCAS_Cons = CASr_cons + CAScm_cons

                ' Amounts for Venit_STC and Venit_LSC are computed at the standard rate and are
                ' kept outside aCAS_Realizat.
                aCAS_STC = ist.RotRON(Venit_STC * (iscom.paCAS / 100))
                aCAS_LSC = ist.RotRON(Venit_LSC * (iscom.paCAS / 100))

                'adaugat pt.studenti
                aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))
            Case DataStat >= #11/1/2023#
                Dim aCASr_coefNormal As Double = 0
                Dim aCASr_coefScutit As Double = 0
                Dim aCAScm_coefNormal As Double = 0
                Dim aCAScm_coefScutit As Double = 0

                ' For construction staff, Pilon2 decides the rate on the exempt income. With
                ' Pilon2, the exempt income is charged at the standard rate and added to
                ' aCAS_Realizat. Without Pilon2, it is charged at the reduced paCAScons rate and
                ' goes to aCAS_Cons. Non-exempt income is charged at paCAS in both cases.
                If AsigScutConstr = True Then
                    If Pilon2 = True Then
                        aCASr_coefNormal = ist.RotRON(VenitTotalRealizatScutit * (iscom.paCAS / 100))
                    Else
                        aCASr_coefScutit = ist.RotRON(VenitTotalRealizatScutit * (iscom.paCAScons / 100))
                    End If

                    aCASr_coefNormal = aCASr_coefNormal + ist.RotRON(VenitTotalRealizatNeScutit * (iscom.paCAS / 100))

                    aCAScm_coefNormal = 0
                    ' The sick-leave base shares the cap with exempt income. Example: cap 10000,
                    ' exempt 9000 and base 1500 put 1000 under the cap-side rate and 500 at paCAS.
                    If VenitTotalRealizatScutit + BazaCAScm <= iscom.pSalMaxC Then
                        If Pilon2 = True Then
                            aCAScm_coefNormal = ist.RotRON(BazaCAScm * (iscom.paCAS / 100))
                        Else
                            aCAScm_coefScutit = ist.RotRON(BazaCAScm * (iscom.paCAScons / 100))
                        End If

                    ElseIf VenitTotalRealizatScutit + BazaCAScm > iscom.pSalMaxC Then
                        If Pilon2 = True Then
                            aCAScm_coefNormal = ist.RotRON((iscom.pSalMaxC - VenitTotalRealizatScutit) * (iscom.paCAS / 100))
                        Else
                            aCAScm_coefScutit = ist.RotRON((iscom.pSalMaxC - VenitTotalRealizatScutit) * (iscom.paCAScons / 100))
                        End If

                        ' Adds to any cap-side amount already placed in the normal bucket when
                        ' Pilon2 is set, so both pieces are summed.
                        aCAScm_coefNormal = aCAScm_coefNormal + ist.RotRON((VenitTotalRealizatScutit + BazaCAScm - iscom.pSalMaxC) * (iscom.paCAS / 100))
                    End If
                Else
                    ' Without the construction flag, realized income and the sick-leave base are
                    ' charged at paCAS and the reduced bucket is zero.
                    aCASr_coefNormal = ist.RotRON(VenitTotalRealizat * (iscom.paCAS / 100))
                    aCAScm_coefNormal = ist.RotRON(BazaCAScm * (iscom.paCAS / 100))

                    aCAScm_coefScutit = 0
                End If
                aCAS_Realizat = aCASr_coefNormal + aCAScm_coefNormal
                aCAS_Cons = aCASr_coefScutit + aCAScm_coefScutit

                aCAS_STC = ist.RotRON(Venit_STC * (iscom.paCAS / 100))
                aCAS_LSC = ist.RotRON(Venit_LSC * (iscom.paCAS / 100))

                'adaugat pt.studenti
                aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))

            Case DataStat >= #4/1/2020#
                Dim aCASr_coefNormal As Double = 0
                Dim aCASr_coefCons As Double = 0
                Dim aCAScm_coefNormal As Double = 0
                Dim aCASscm_coefCons As Double = 0
                ' Same split as the following period, except that the exempt part is always
                ' charged at paCAScons. There is no Pilon2 alternative.
                If AsigScutConstr = True Then
                    aCASr_coefCons = ist.RotRON(VenitTotalRealizatScutit * (iscom.paCAScons / 100))
                    aCASr_coefNormal = ist.RotRON(VenitTotalRealizatNeScutit * (iscom.paCAS / 100))
                    aCAScm_coefNormal = 0
                    If VenitTotalRealizatScutit + BazaCAScm <= iscom.pSalMaxC Then
                        aCASscm_coefCons = ist.RotRON(BazaCAScm * (iscom.paCAScons / 100))
                    ElseIf VenitTotalRealizatScutit + BazaCAScm > iscom.pSalMaxC Then
                        aCASscm_coefCons = ist.RotRON((iscom.pSalMaxC - VenitTotalRealizatScutit) * (iscom.paCAScons / 100))
                        aCAScm_coefNormal = ist.RotRON((VenitTotalRealizatScutit + BazaCAScm - iscom.pSalMaxC) * (iscom.paCAS / 100))
                    End If
                Else
                    aCASr_coefNormal = ist.RotRON(VenitTotalRealizat * (iscom.paCAS / 100))
                    aCAScm_coefNormal = ist.RotRON(BazaCAScm * (iscom.paCAS / 100))
                    aCASscm_coefCons = 0
                End If
                aCAS_Realizat = aCASr_coefNormal + aCAScm_coefNormal
                aCAS_Cons = aCASr_coefCons + aCASscm_coefCons

                aCAS_STC = ist.RotRON(Venit_STC * (iscom.paCAS / 100))
                aCAS_LSC = ist.RotRON(Venit_LSC * (iscom.paCAS / 100))

                'adaugat pt. studenti
                aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))


            Case DataStat >= #1/1/2020#
                Dim procentCalcul As Double
                If AsigScutConstr = True Then
                    ' For construction staff, the fixed rate 21.25 replaces paCAS. This period
                    ' sets no aCAS_Cons, aCAS_STC or aCAS_LSC.
                    procentCalcul = 21.25
                Else
                    procentCalcul = iscom.paCAS
                End If
                Dim aCAS_3 As Double = 0
                Dim aCAS_4 As Double = 0
                ' Cap for the sick-leave contribution: a fixed amount divided by
                ' intervalStat.NrZileLucratoare, then multiplied by ZileCM. The cap applies only
                ' when exceptieOUG8 is set.
                Dim maxCASCM As Double = ist.RotRON(ZileCM * (115.06424999999999 / intervalStat.NrZileLucratoare)) 'maxim CAS pe zilele de CM
                aCAS_3 = ist.RotRON(VenitTotalRealizat * (procentCalcul / 100))
                aCAS_4 = ist.RotRON(BazaCAScm * (procentCalcul / 100))
                If exceptieOUG8 = True Then
                    If aCAS_4 > maxCASCM Then aCAS_4 = maxCASCM
                End If
                aCAS_Realizat = aCAS_3 + aCAS_4

                'adaugat pt.studenti
                aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))


            Case DataStat >= #1/1/2019# And DataStat < #1/1/2020#
                Dim procentCalcul As Double
                Dim pragSMStiute As Integer = 0
                If AsigScutConstr = True Then
                    procentCalcul = 21.25
                    pragSMStiute = iscom.pSalMinC
                Else
                    procentCalcul = iscom.paCAS
                    ' The insured-type code "AB 26" selects iscom.pSalMinSS as the floor; other
                    ' non-construction staff use pSalMin.
                    If codTipAsigurat = "AB 26" Then 'cei incadrati sub norma minima 4120
                        pragSMStiute = iscom.pSalMinSS
                    Else 'ceilalti cu norma intreaga 4250
                        pragSMStiute = iscom.pSalMin
                    End If
                End If
                ' The floor is pro-rated by days worked, using the nrZileLucratoare field.
                ' Example: floor 2000, 20 working days and 15 days worked give 1500.
                Dim procRealizat As Double = (pragSMStiute / nrZileLucratoare) * ZileRealizate
                Dim aCAS_1 As Integer
                ' Income at or above the pro-rated floor, or the ScutireOUG0417 flag, means the
                ' actual income is used. Otherwise majorat is set to True; it is never reset to
                ' False here.
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    aCAS_1 = VenitTotalRealizat
                Else
                    aCAS_1 = procRealizat
                    majorat = True
                End If
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    Dim aCAS_3 As Double = 0
                    Dim aCAS_4 As Double = 0
                    Dim maxCASCM As Double = ist.RotRON(ZileCM * (115.06424999999999 / intervalStat.NrZileLucratoare)) 'maxim CASS pe zilele de CM
                    aCAS_3 = ist.RotRON(VenitTotalRealizat * (procentCalcul / 100))
                    aCAS_4 = ist.RotRON(BazaCAScm * (procentCalcul / 100))
                    If exceptieOUG8 = True Then
                        If aCAS_4 > maxCASCM Then aCAS_4 = maxCASCM
                    End If
                    aCAS_Realizat = aCAS_3 + aCAS_4
                    'adaugat pt.studenti
                    aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))
                Else
                    ' Below the floor: aCAS_Realizat is charged on the floor plus the sick-leave
                    ' base. aCAS_supSoc holds the extra over the actual-income amount. Example at
                    ' 25%: floor 1500 versus income 1200 gives 375 − 300 = 75.
                    Dim aCAS_Majorat As Integer = ist.RotRON((procRealizat + BazaCAScm) * (procentCalcul / 100))
                    aCAS_Realizat = aCAS_Majorat
                    Dim aCAS_Nemajorat As Integer = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (procentCalcul / 100))
                    aCAS_supSoc = aCAS_Majorat - aCAS_Nemajorat
                End If


            ' The floor here is pSalMin for everyone, and the contribution rate is always paCAS.
            Case DataStat >= #1/1/2018# And DataStat < #1/1/2019#
                Dim procRealizat As Double = (iscom.pSalMin / nrZileLucratoare) * ZileRealizate
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    Dim aCAS_3 As Double = 0
                    Dim aCAS_4 As Double = 0
                    Dim maxCASCM As Double = ist.RotRON(ZileCM * (115.06424999999999 / intervalStat.NrZileLucratoare)) 'maxim CASS pe zilele de CM
                    aCAS_3 = ist.RotRON(VenitTotalRealizat * (iscom.paCAS / 100))
                    aCAS_4 = ist.RotRON(BazaCAScm * (iscom.paCAS / 100))
                    If exceptieOUG8 = True Then
                        If aCAS_4 > maxCASCM Then aCAS_4 = maxCASCM
                    End If
                    aCAS_Realizat = aCAS_3 + aCAS_4
                    'adaugat pt.studenti
                    aCAS_supSoc = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (psCAS / 100))
                Else
                    ' Below the floor: aCAS_Realizat keeps the actual-income amount. aCAS_supSoc
                    ' gets the psCAS amount on the floor plus the gap between the floor-based and
                    ' actual-based paCAS amounts. The Integer locals hold the rounded values.
                    Dim aCAS_Nemajorat As Integer = ist.RotRON((VenitTotalRealizat + BazaCAScm) * (iscom.paCAS / 100))
                    Dim aCAS_Majorat As Integer = ist.RotRON((procRealizat + BazaCAScm) * (iscom.paCAS / 100))
                    aCAS_Realizat = aCAS_Nemajorat
                    Dim aCAS_supSoc_majorat As Double = ist.RotRON((procRealizat + BazaCAScm) * (psCAS / 100))
                    aCAS_supSoc = aCAS_supSoc_majorat + aCAS_Majorat - aCAS_Nemajorat
                End If

            Case DataStat >= #8/1/2017# And DataStat < #1/1/2018#
                Dim aCASCM_Majorat As Integer = 0
                ' aCASCM_Majorat is always 0, so only realized income and the sick-leave base
                ' are charged here.
                aCAS_Realizat = ist.RotRON((VenitTotalRealizat + aCASCM_Majorat + BazaCAScm) * (iscom.paCAS / 100))
                aCAS_supSoc = ist.RotRON((VenitTotalRealizat + aCASCM_Majorat + BazaCAScm) * (psCAS / 100))

            Case DataStat >= #2/1/2017# And DataStat < #8/1/2017#
                ' The intermediate ByRef values aCASr, aCAScm, sCASr and sCAScm are left
                ' unrounded. Only aCAS_Realizat is rounded, and aCAS_supSoc is an unrounded sum.
                aCASr = VenitTotalRealizat * (iscom.paCAS / 100)
                aCAScm = BazaCAScm * (iscom.paCAS / 100)
                aCAS_Realizat = ist.RotRON(aCASr + aCAScm)
                sCASr = VenitTotalRealizat * (psCAS / 100)
                sCAScm = BazaCAScm * (psCAS / 100)
                aCAS_supSoc = sCASr + sCAScm
            Case DataStat <= #1/1/2017#
                ' The base is capped at five times the average gross salary, iscom.pSalMediuBrut.
                ' In the capped branch the result is not rounded, and aCASr and aCAScm are not
                ' assigned.
                If VenitTotalRealizat + BazaCAScm > iscom.pSalMediuBrut * 5 Then
                    aCAS_Realizat = 5 * iscom.pSalMediuBrut * (iscom.paCAS / 100)
                Else
                    aCASr = VenitTotalRealizat * (iscom.paCAS / 100)
                    aCAScm = BazaCAScm * (iscom.paCAS / 100)
                    aCAS_Realizat = ist.RotRON(aCASr + aCAScm)
                End If
                sCASr = VenitTotalRealizat * (psCAS / 100)
                sCAScm = BazaCAScm * (psCAS / 100)
                aCAS_supSoc = sCASr + sCAScm
            Case Else
                ' Shows the unhandled date. Every output keeps its incoming value.
                MsgBox("neimplememntat " & DataStat)
        End Select
    End Sub
#End Region
#Region "CalculCASS"

    ''' <summary>
    ''' Computes health contribution (CASS) amounts for the DataStat period. aCASS_Realizat,
    ''' aCASS_cons, aCASS_Scutit and DiferentaCASS are Integer, so Double results are rounded when
    ''' assigned. aCASScm and sCASScm are read as inputs and never computed here. The IPV-exemption
    ''' paths read a contract value per employee through iscom.GetCMActual.
    ''' </summary>
    Private Sub Calcul_CASS(ByVal VenitTotalRealizat As Double, ByVal VenitTotalRealizatScutit As Double, ByVal VenitTotalRealizatNeScutit As Double, ByVal Tichete As Double, ByVal ScutireOUG0417 As Boolean, ByVal ZileRealizate As Integer,
                            ByRef aCASSt As Double, ByRef aCASS_STC As Double, ByRef aCASS_LSC As Double, ByRef aCASS_Realizat As Integer, ByRef aCASS_cons As Integer, ByRef aCASS_Scutit As Integer, ByRef sCASSr As Double,
                            ByRef aCASS_SupSoc As Double, ByRef aCASScm As Double, ByRef sCASScm As Double, ByVal ScutireIPV As Integer, ByVal CAS2018 As Double, ByVal idSalariat As Integer, ByVal SalariuIncadrare As Integer, ByRef DiferentaCASS As Integer, ByVal codTipAsigurat As String, ByVal AsigScutConstr As Boolean,
                            ByVal Venit_STC As Double, ByVal Venit_LSC As Double)
        ' Holds the income as an Integer. It is the actual income or the pro-rated floor,
        ' whichever applies, and it feeds the IPV deduction arithmetic.
        Dim Venit As Integer = 0

        Select Case True
            Case DataStat >= ist.GetData(1, 1, 2024)
                ' Newest period: tickets are part of the base, and the caller's aCASScm is added
                ' after rounding. The construction buckets are zeroed.
                aCASS_Realizat = ist.RotRON((VenitTotalRealizat + Tichete) * iscom.paCASS / 100) + aCASScm

                aCASS_STC = ist.RotRON(Venit_STC * iscom.paCASS / 100)
                aCASS_LSC = ist.RotRON(Venit_LSC * iscom.paCASS / 100)

                aCASS_cons = 0
                aCASS_Scutit = 0

            Case DataStat >= ist.GetData(1, 11, 2023) And DataStat < ist.GetData(1, 1, 2024)
                aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)

                aCASS_STC = ist.RotRON(Venit_STC * iscom.paCASS / 100)
                aCASS_LSC = ist.RotRON(Venit_LSC * iscom.paCASS / 100)

                ' The exempt part gets its own CASS in aCASS_cons, while aCASS_Realizat is still
                ' charged on all realized income. aCASS_Scutit is zeroed.
                aCASS_cons = ist.RotRON(VenitTotalRealizatScutit * iscom.paCASS / 100)
                aCASS_Scutit = 0

            Case DataStat >= ist.GetData(1, 4, 2020) And DataStat < ist.GetData(1, 11, 2023)
                aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)

                aCASS_STC = ist.RotRON(Venit_STC * iscom.paCASS / 100)
                aCASS_LSC = ist.RotRON(Venit_LSC * iscom.paCASS / 100)

                ' For construction staff, aCASS_Realizat is recomputed on the non-exempt part only
                ' and the exempt part goes to aCASS_Scutit. Otherwise aCASS_Scutit keeps the
                ' caller's value.
                If AsigScutConstr = True Then
                    aCASS_Realizat = ist.RotRON(VenitTotalRealizatNeScutit * iscom.paCASS / 100)
                    aCASS_Scutit = ist.RotRON(VenitTotalRealizatScutit * iscom.paCASS / 100)
                End If

            Case DataStat >= ist.GetData(1, 1, 2020) And DataStat < ist.GetData(1, 4, 2023)
                'OUG NR. 8 publicata în M.Of. 210 din 12 martie 2020
                Venit = CInt(VenitTotalRealizat)

                ' ScutireIPV equal to 0 means the plain rate is applied to realized income. Any
                ' other value triggers the contract-salary comparison.
                If ScutireIPV = 0 Then ' asigur.nu sunt scutiti IPV
                    aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                Else ' asigur.sunt scutiti IPV
                    Dim Ded7Pct As Double = 0
                    Dim RestCASS As Double = 0
                    Dim CAS3 As Double = 0
                    Dim CAS2017 As Double = 0
                    'PIUS anulat pt ca s-a platit prea mult(se aplica art 73 lit  c88/2004)
                    CAS2017 = iscom.GetCMActual(ist.GetData(1, 12, 2017), idSalariat)("ContractM_SalTarifar")

                    ' The check applies only when the current salary is at least 1.2 times the
                    ' contract salary read at a fixed reference date.
                    If SalariuIncadrare >= CAS2017 * 1.2 Then
                        Dim Venit2 As Double = Venit
                        CAS2017 = ist.RotRON(ZileRealizate * CAS2017 / nrZileLucratoare)
                        ' Removes 16.5% from the pro-rated contract amount. Example: 1000 becomes
                        ' 835.
                        CAS3 = CAS2017 - CAS2017 * 0.165
                        RestCASS = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                        ' The deduction is the Integer income minus the CAS2018 argument minus
                        ' CAS3. DiferentaCASS is the rate-based CASS minus this deduction.
                        Ded7Pct = Venit2 - CAS2018 - CAS3 'deducerea de minim 7/5 ori salariul minim
                        DiferentaCASS = RestCASS - Ded7Pct
                        MsgBox("aberatia OUG 04.07 anulata in program luati legatura cu serviciul suport.")
                        ' After the message box, aCASS_Realizat is set to −1, so any caller
                        ' reading it sees −1 rather than an amount.
                        aCASS_Realizat = -1
                    Else
                        aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                    End If
                End If


            Case DataStat >= ist.GetData(1, 1, 2019) And DataStat < ist.GetData(1, 1, 2020)
                ' The floor is chosen exactly as in Calcul_CAS for the same period: pSalMinC for
                ' construction, pSalMinSS for "AB 26", and pSalMin otherwise.
                Dim pragSMStiute As Integer = 0
                If AsigScutConstr = True Then
                    pragSMStiute = iscom.pSalMinC
                Else
                    If codTipAsigurat = "AB 26" Then 'cei incadrati sub norma minima 4120
                        pragSMStiute = iscom.pSalMinSS
                    Else 'ceilalti cu norma intreaga 4250
                        pragSMStiute = iscom.pSalMin
                    End If
                End If
                ' Pro-rated floor. Example: floor 2000 over 20 working days with 10 days worked
                ' gives 1000.
                Dim procRealizat As Double = (pragSMStiute / nrZileLucratoare) * ZileRealizate

                ' Venit takes the actual income when it meets the floor or the ScutireOUG0417 flag
                ' is set. Otherwise it takes the floor, rounded by CInt.
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    Venit = CInt(VenitTotalRealizat)
                Else
                    Venit = CInt(procRealizat)
                End If
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    If ScutireIPV = 0 Then ' asigur. nu sunt scutiti IPV
                        aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                    Else ' asigur.sunt scutiti IPV
                        Dim Ded7Pct As Double = 0
                        Dim RestCASS As Double = 0
                        Dim CAS3 As Double = 0
                        Dim CAS2017 As Double = 0
                        CAS2017 = iscom.GetCMActual(ist.GetData(1, 12, 2017), idSalariat)("ContractM_SalTarifar")

                        If SalariuIncadrare >= CAS2017 * 1.2 Then

                            Dim Venit2 As Double = Venit
                            CAS2017 = ist.RotRON(ZileRealizate * CAS2017 / nrZileLucratoare)
                            CAS3 = CAS2017 - CAS2017 * 0.165
                            RestCASS = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)

                            Ded7Pct = Venit2 - CAS2018 - CAS3 'deducerea de minim 7/5 ori salariul minim
                            DiferentaCASS = RestCASS - Ded7Pct
                            MsgBox("aberatia OUG 04.07 anulata in program luati legatura cu serviciul suport.")
                            aCASS_Realizat = -1
                        Else
                            aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                        End If
                    End If
                Else
                    ' Below the floor: aCASS_Realizat uses the floor-based amount, and
                    ' aCASS_SupSoc holds how much that exceeds the actual-income amount.
                    Dim aCASS_conform_vechimii As Integer = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)

                    Dim aCASS_conform_prag_SM As Integer = ist.RotRON((procRealizat) * iscom.paCASS / 100)
                    aCASS_Realizat = aCASS_conform_prag_SM
                    aCASS_SupSoc = aCASS_conform_prag_SM - aCASS_conform_vechimii
                End If
            Case DataStat >= ist.GetData(1, 1, 2018) And DataStat < #1/1/2019#
                Dim procRealizat As Double = (iscom.pSalMin / nrZileLucratoare) * ZileRealizate
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    Venit = CInt(VenitTotalRealizat)
                Else
                    Venit = CInt(procRealizat)
                End If
                If VenitTotalRealizat >= procRealizat Or ScutireOUG0417 = True Then
                    If ScutireIPV = 0 Then ' asigur.nu sunt scutiti IPV
                        aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                    Else ' asigur.sunt scutiti IPV
                        Dim Ded7Pct As Double = 0
                        Dim RestCASS As Double = 0
                        Dim CAS3 As Double = 0
                        Dim CAS2017 As Double = 0
                        CAS2017 = iscom.GetCMActual(ist.GetData(1, 12, 2017), idSalariat)("ContractM_SalTarifar")

                        If SalariuIncadrare >= CAS2017 * 1.2 Then
                            Dim Venit2 As Double = Venit
                            CAS2017 = ist.RotRON(ZileRealizate * CAS2017 / nrZileLucratoare)
                            CAS3 = CAS2017 - CAS2017 * 0.165
                            RestCASS = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)

                            Ded7Pct = Venit2 - CAS2018 - CAS3
                            DiferentaCASS = RestCASS - Ded7Pct
                            ' In this period the IPV path shows no message. It returns the
                            ' rate-based CASS in aCASS_Realizat and the deduction in aCASS_SupSoc.
                            aCASS_Realizat = RestCASS
                            aCASS_SupSoc = Ded7Pct
                        Else
                            aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                        End If
                    End If
                Else
                    Dim aCASS_conform_vechimii As Integer = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                    Dim aCASS_conform_prag_SM As Integer = ist.RotRON((procRealizat) * iscom.paCASS / 100)
                    ' Unlike the following period, a below-floor case keeps the actual-income
                    ' amount in aCASS_Realizat. The floor gap goes to aCASS_SupSoc.
                    aCASS_Realizat = aCASS_conform_vechimii
                    aCASS_SupSoc = aCASS_conform_prag_SM - aCASS_conform_vechimii
                End If
            Case DataStat < ist.GetData(1, 8, 2017)
                ' aCASSt is left unrounded. sCASSr uses iscom.psCASS rather than a parameter, and
                ' the caller's sCASScm is added into aCASS_SupSoc.
                aCASSt = VenitTotalRealizat * (iscom.paCASS / 100)
                aCASS_Realizat = ist.RotRON(aCASSt)
                sCASSr = VenitTotalRealizat * (iscom.psCASS / 100)
                aCASS_SupSoc = sCASSr + sCASScm 'dif cas lunara
            ' Same as the case above, except that sCASSr is rounded here.
            Case DataStat >= #8/1/2017# And DataStat < #1/1/2018#
                aCASS_Realizat = ist.RotRON(VenitTotalRealizat * iscom.paCASS / 100)
                sCASSr = ist.RotRON(VenitTotalRealizat * iscom.psCASS / 100)
                aCASS_SupSoc = sCASSr + sCASScm 'dif cas luna curenta
        End Select
    End Sub


#End Region

End Class
