' Builds one insured person's rows in the D112 dataset dsD112 from payroll rows and medical-leave
' rows: B4 contribution bases and amounts, the B41 construction split, an empty C row and one D
' row per medical certificate. Each method creates its row in the shared field drD112New, fills it
' and appends it to its table, tagged with the current insured number nrcrt. Secţiunea_Asigurat_B4
' reads the rows already held in drAsiguratB2 and drAsiguratB3, and must run before
' Secţiunea_Asigurat_B41, which rewrites B4_7, B4_8, B4_29 and B4_30 on the B4 row held in
' drAsiguratB4. Secţiunea_Asigurat_D gathers warning text and returns it rather than stopping.
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB
Imports torvaTia

Partial Public Class D112_2024_01
    Inherits Form
    Implements Declaratia112

#Region "Asigurat"
    ''' <summary>
    ''' Fills the B4 row for one payroll row drCSP, where drCSPant is an optional previous-period
    ''' row that may be Nothing. The class values B4_2, bazaSomajB4_3, bazaCassB4_5, bazaCasB4_7,
    ''' DataStat, Constructii and nrcrt must already hold this insured's values.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(drCSP As DataRow, drCSPant As DataRow)

        Dim NumePrenume As String = drCSP.Item("CalculStatPlata_Denumire")
        Dim selectPontaj As String = ""
        Dim dvPontaj As DataView

        ' The new row is also kept in drAsiguratB4 so Secţiunea_Asigurat_B41 can overwrite its
        ' totals later.
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New

        Dim nrZileS As Integer = drCSP.Item("CalculStatPlata_OreRealizate")
        Dim nrZileLSC As Integer = drCSP.Item("CalculStatPlata_OreSupZN")
        Dim nrZileLSC75 As Integer = drCSP.Item("CalculStatPlata_OreSupZL")
        ' Overtime hours are removed before days are derived, so only normal hours count as worked
        ' time.
        nrZileS = nrZileS - nrZileLSC - nrZileLSC75

        ' Worked days are the remaining hours divided by the daily norm, plus rest-leave days; for
        ' example 168 hours with no overtime, a norm of 8 and 2 leave days give 21 + 2 = 23.
        drD112New.Item("B4_1") = nrZileS / drCSP.Item("CalculStatPlata_NormaOre") + drCSP.Item("CalculStatPlata_ZileCO")
        drD112New.Item("B4_1r") = drD112New.Item("B4_1")
        drD112New.Item("B4_1r") = 0
        drD112New.Item("B4_2") = B4_2
        drD112New.Item("B4_3") = bazaSomajB4_3

        drD112New.Item("B4_5") = bazaCassB4_5

        'ca sa nu dea diferente
        Dim aCASstc As Integer = 0
        ' With a previous-period row, its CalculStatPlata_aCASSstc amount is carried into B4_6;
        ' with none, 0 is added.
        If (drCSPant Is Nothing) = False Then
            aCASstc = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_aCASSstc"))
            Dim _VenitSTC As Integer = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_VenitSTC"))
            Dim _aCASstc As Integer = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_aCASstc"))
        End If

        ' B4_6 adds up the CASS amounts: normal, exempt, the part for unpaid leave, and the
        ' previous-period amount.
        drD112New.Item("B4_6") = CInt(drCSP.Item("CalculStatPlata_aCASS")) + CInt(drCSP.Item("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP.Item("CalculStatPlata_aCASSlsc")) + aCASstc
        drD112New.Item("B4_7") = CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP.Item("CalculStatPlata_BazaCAScm")) + bazaCasB4_7
        drD112New.Item("B4_8") = CInt(drCSP.Item("CalculStatPlata_aCAS")) + CInt(drCSP.Item("CalculStatPlata_aCAScons"))

        ' Unpaid-leave income goes into B4_18 only for a period before October 2020; later periods
        ' always get 0 here.
        If ist.getIntegerValue(drCSP.Item("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < #10/01/2020# Then
            drD112New.Item("B4_18") = ist.getIntegerValue(drCSP.Item("CalculStatPlata_VenitLSC"))
        Else
            drD112New.Item("B4_18") = 0
        End If

        ' B4_20 depends on B4_18, so it also becomes 0 for periods from October 2020 on.
        If drD112New.Item("B4_18") > 0 Then
            drD112New.Item("B4_20") = ist.getIntegerValue(drCSP.Item("CalculStatPlata_aCASlsc"))
        Else
            drD112New.Item("B4_20") = 0
        End If


        If Constructii = True Then
            ' The minimum base is the minimum wage, less the tax-free allowance, prorated by
            ' worked days over working days; for example 2000 × 10 / 20 = 1000 before RON
            ' rounding.
            Dim venitMinim As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New.Item("B4_1")) / intervalStat.NrZileLucratoare)

            ' The top-up bases B4_7P and B4_5P hold the minimum only when the declared base falls
            ' below it, otherwise 0; every later *P and *D field keys off this.
            If drD112New.Item("B4_7") < venitMinim Then
                drD112New.Item("B4_7P") = venitMinim
            Else
                drD112New.Item("B4_7P") = 0
            End If

            ' For construction, the CAS top-up rate depends on the Pilon2 flag: paCAS when set,
            ' paCAScons otherwise.
            If drCSP.Item("CalculStatPlata_Pilon2") Then
                drD112New.Item("B4_8P") = ist.RotRON(drD112New.Item("B4_7P") * iscom.paCAS / 100)
            Else
                drD112New.Item("B4_8P") = ist.RotRON(drD112New.Item("B4_7P") * iscom.paCAScons / 100)
            End If

            If drD112New.Item("B4_5") < venitMinim Then
                drD112New.Item("B4_5P") = venitMinim
            Else
                drD112New.Item("B4_5P") = 0
            End If

            drD112New.Item("B4_6P") = ist.RotRON(drD112New.Item("B4_5P") * iscom.paCASS / 100)
        Else
            Dim venitMinim As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New.Item("B4_1")) / intervalStat.NrZileLucratoare)

            ' When tax-free income is positive but under the parameter threshold, the minimum is
            ' prorated from the full minimum wage, with no deduction.
            If CInt(drCSP.Item("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso CInt(drCSP.Item("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                venitMinim = ist.RotRON(iscom.pSalMin * CInt(drD112New.Item("B4_1")) / intervalStat.NrZileLucratoare)
            End If

            If drD112New.Item("B4_7") < venitMinim Then
                drD112New.Item("B4_7P") = venitMinim
            Else
                drD112New.Item("B4_7P") = 0
            End If
            ' Outside construction, the CAS top-up always uses paCAS.
            drD112New.Item("B4_8P") = ist.RotRON(drD112New.Item("B4_7P") * iscom.paCAS / 100)


            If drD112New.Item("B4_5") < venitMinim Then
                drD112New.Item("B4_5P") = venitMinim
            Else
                drD112New.Item("B4_5P") = 0
            End If

            drD112New.Item("B4_6P") = ist.RotRON(drD112New.Item("B4_5P") * iscom.paCASS / 100)
        End If

        ' The CAS difference to pay is the top-up less the CAS already declared in B4_8 and B4_20,
        ' and it is computed only when a top-up exists.
        If drD112New.Item("B4_8P") > 0 Then
            drD112New.Item("B4_8D") = ist.RotRON(drD112New.Item("B4_8P") - drD112New.Item("B4_8") - drD112New.Item("B4_20"))
        Else
            drD112New.Item("B4_8D") = 0
        End If

        ' Same rule for CASS: a difference only when B4_6P is positive.
        If drD112New.Item("B4_6P") > 0 Then
            drD112New.Item("B4_6D") = drD112New.Item("B4_6P") - drD112New.Item("B4_6")
        Else
            drD112New.Item("B4_6D") = 0
        End If

        ' For tax-free income, B4_7S and B4_7C sum the S and C columns of the rows already built
        ' in drAsiguratB2 and drAsiguratB3, so those sections must be filled first for the same
        ' insured.
        If CInt(drCSP.Item("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New.Item("B4_7S") = drAsiguratB2.Item("B2_5S") + drAsiguratB2.Item("B2_6S") + drAsiguratB2.Item("B2_7S") + drAsiguratB3.Item("B3_7S")

            drD112New.Item("B4_7C") = drAsiguratB2.Item("B2_5C") + drAsiguratB2.Item("B2_6C") + drAsiguratB2.Item("B2_7C") + drAsiguratB3.Item("B3_7C")
        Else
            drD112New.Item("B4_7S") = 0
            drD112New.Item("B4_7C") = 0
        End If

        ' B4_14 uses the CAM medical-leave base and includes unpaid-leave income whatever the
        ' period date.
        drD112New.Item("B4_14") = CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP.Item("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP.Item("CalculStatPlata_VenitLSC"))

        ' nrcrt links this row to the insured's rows in the other asigurat tables.
        drD112New.Item("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)


    End Sub

    ''' <summary>
    ''' Runs only for construction and splits the CAS base and amount into parts i and f. The totals
    ''' are written back over the B4 row in drAsiguratB4, so Secţiunea_Asigurat_B4 must run first
    ''' for the same insured.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(drCSP As DataRow, drCSPant As DataRow)

        If Constructii = True Then
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB41 = drD112New

            Dim aCASstc As Integer = 0
            Dim aCASSstc As Integer = 0

            'ca sa nu dea diferente
            If (drCSPant Is Nothing) = False Then
                Dim _aCASSstc As Integer = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_aCASSstc"))
                ' aCASSstc here holds the previous row's CalculStatPlata_VenitSTC income, which is
                ' added to B4_7i; aCASstc holds the previous CAS amount, added to B4_8i.
                aCASSstc = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_VenitSTC"))
                aCASstc = ist.getIntegerValue(drCSPant.Item("CalculStatPlata_aCASstc"))
            End If

            ' BazaCAScm is added to B4_7i only when realized income is positive.
            drD112New.Item("B4_7i") = CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) + aCASSstc + ist.getIntegerValue(drCSP.Item("CalculStatPlata_VenitLSC")) + IIf(CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP.Item("CalculStatPlata_BazaCAScm")), 0)
            ' Across its four cases the nested IIf adds BazaCAScm to B4_7f exactly when realized
            ' income is not positive, whatever the exempt income. So the medical-leave base lands
            ' in exactly one of B4_7i and B4_7f, and B4_7 keeps it once.
            drD112New.Item("B4_7f") = CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) + IIf(CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) > 0, 0, _
                                                                                                   IIf(CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso Not CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP.Item("CalculStatPlata_BazaCAScm")), _
                                                                                                       IIf(CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) > 0, 0, _
                                                                                                           IIf(CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso Not CInt(drCSP.Item("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP.Item("CalculStatPlata_BazaCAScm")), 0))))
            ' This replaces the B4_7 set in Secţiunea_Asigurat_B4; B4_7P and the *D fields already
            ' computed there are not recomputed here.
            drAsiguratB4.Item("B4_7") = drD112New.Item("B4_7i") + drD112New.Item("B4_7f")
            ' B4_29 is the new B4_7 less whatever B4_21 and B4_23 hold on the B4 row.
            drAsiguratB4.Item("B4_29") = drAsiguratB4.Item("B4_7") - drAsiguratB4.Item("B4_21") - drAsiguratB4.Item("B4_23")


            ' B4_8i adds the previous-period CAS and the unpaid-leave CAS to the current CAS;
            ' B4_8f is the construction CAS alone.
            drD112New.Item("B4_8i") = ist.getIntegerValue(drCSP.Item("CalculStatPlata_aCAS")) + aCASstc + CInt(drCSP.Item("CalculStatPlata_aCASlsc"))
            drD112New.Item("B4_8f") = ist.getIntegerValue(drCSP.Item("CalculStatPlata_aCAScons"))
            drAsiguratB4.Item("B4_8") = drD112New.Item("B4_8i") + drD112New.Item("B4_8f")
            drAsiguratB4.Item("B4_30") = drAsiguratB4.Item("B4_8") - drAsiguratB4.Item("B4_25") - drAsiguratB4.Item("B4_27")

            drD112New.Item("SalBrut_B") = CInt(drCSP.Item("CalculStatPlata_SalariuIncadrare"))

            drD112New.Item("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' Appends one asiguratC row whose listed text columns are empty strings; drCSP is not read,
    ''' and no asigurat_Id is set.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratC").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New.Item("C_1") = ""
        drD112New.Item("C_2") = ""
        drD112New.Item("C_3") = ""
        drD112New.Item("C_4") = ""
        drD112New.Item("C_5") = ""

        drD112New.Item("C_8") = ""
        drD112New.Item("C_9") = ""
        drD112New.Item("C_10") = ""
        drD112New.Item("C_11") = ""

        drD112New.Item("C_17") = ""
        drD112New.Item("C_18") = ""
        drD112New.Item("C_19") = ""

        dsD112.Tables("asiguratC").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one asiguratD row for the medical certificate drCM and returns warning text for the
    ''' insured NumePrenume. The text is an empty string when no check fails.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(drCM As DataRow, NumePrenume As String) As String
        Dim IdConcediu As Integer = drCM.Item("ConcediiMedicale_IdTipConcediuMedical")
        Dim codDoi As Integer = drCM.Item("ConcediiMedicale_CodDoi")

        ' Converts to text and back, keeping the first ten characters, which drops the time when
        ' the culture prints a ten-character date first.
        Dim dataEmitereCM As Date = CDate(CDate(drCM.Item("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        ' These checks use the raw leave type before the 22–24 remapping below. They only show a
        ' message box, and the row is still built.
        If IdConcediu = 51 AndAlso dataEmitereCM < #10/30/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbNewLine & "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbNewLine & vbNewLine & "D112 se va genera, dar DUK o sa dea eroare! " & vbNewLine & "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf IdConcediu = 5 AndAlso codDoi = 35 AndAlso dataEmitereCM > #11/02/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbNewLine & "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbNewLine & vbNewLine & "D112 se va genera, dar DUK o sa dea eroare! " & vbNewLine & "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim ConcediiMedicale_Initial As Boolean
        Dim mesajeCMInitiale As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New.Item("D_1") = Trim(drCM.Item("ConcediiMedicale_Serie").ToString)
        drD112New.Item("D_2") = drCM.Item("ConcediiMedicale_Numar").ToString

        ConcediiMedicale_Initial = drCM.Item("ConcediiMedicale_Initial")
        ' An initial certificate leaves the initial-certificate fields null. A continuation copies
        ' the initial series and number and adds a warning when either is empty.
        If ConcediiMedicale_Initial Then
            drD112New.Item("D_3") = DBNull.Value
            drD112New.Item("D_4") = DBNull.Value
            drD112New.Item("Data_CMI") = DBNull.Value
        Else
            drD112New.Item("D_3") = Trim(drCM.Item("CMInitial_Serie").ToString)
            drD112New.Item("D_4") = drCM.Item("CMInitial_Numar").ToString
            If Not IsDBNull(drCM.Item("CMInitial_DataStart")) Then drD112New.Item("Data_CMI") = CDate(drCM.Item("CMInitial_DataStart")).ToString.Substring(0, 10)
            If drD112New.Item("D_3").ToString = "" OrElse drD112New.Item("D_4").ToString = "" Then
                mesajeCMInitiale = mesajeCMInitiale & vbNewLine & NumePrenume & vbNewLine & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If

        End If

        drD112New.Item("D_5") = CDate(drCM.Item("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)

        drD112New.Item("D_6") = CDate(drCM.Item("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New.Item("D_7") = CDate(drCM.Item("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Types 22 to 24 are reported as 2 to 4 (for example 23 Mod 20 = 3), and the D_8 to D_12
        ' choices below all use the remapped value.
        If IdConcediu >= 22 AndAlso IdConcediu <= 24 Then
            IdConcediu = IdConcediu Mod 20
        End If


        If IdConcediu <> 9 Then
            drD112New.Item("D_8") = DBNull.Value
        Else
            drD112New.Item("D_8") = drCM.Item("ConcediiMedicale_CNPCopil")
        End If

        If IdConcediu = 17 Then
            drD112New.Item("D_8a") = drCM.Item("Salariat_CNP")
        Else
            drD112New.Item("D_8a") = DBNull.Value
        End If


        ' D_9 is always at least two digits: 5 becomes "05", 51 stays "51" and 22 becomes "02".
        If IdConcediu < 10 Then
            drD112New.Item("D_9") = "0" & IdConcediu.ToString
        Else
            drD112New.Item("D_9") = IdConcediu.ToString
        End If

        drD112New.Item("D_10") = drCM.Item("ConcediiMedicale_IdEmitent")

        If IdConcediu <> 6 Then
            drD112New.Item("D_11") = DBNull.Value
        Else
            drD112New.Item("D_11") = CInt(drCM.Item("ConcediiMedicale_CodDoi"))
        End If


        ' The CodDoi field goes into D_11 for type 6 and into D_12 for types 5 and 51; otherwise
        ' both are null.
        If IdConcediu = 5 OrElse IdConcediu = 51 Then
            drD112New.Item("D_12") = CInt(drCM.Item("ConcediiMedicale_CodDoi"))
        Else
            drD112New.Item("D_12") = DBNull.Value
        End If

        ' Without an expert approval number, a leave of 90 days or more from its first day
        ' PrimaZiCM to DataStop adds a warning to the returned text.
        If IsDBNull(drCM.Item("ConcediiMedicale_NrAvizMedic")) OrElse drCM.Item("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New.Item("D_13") = DBNull.Value
            Dim DataStop = CDate(drCM.Item("ConcediiMedicale_DataStop"))
            Dim PrimaZiCM = CDate(drCM.Item("ConcediiMedicale_PrimaZiCM"))
            Dim DifZile As Integer

            DifZile = DataStop.Subtract(PrimaZiCM).Days

            If DifZile >= 90 Then
                ' Type 12 with diagnosis "014" is the exception: from 90 to 183 days it only shows
                ' a message box, and only above 183 days does it add to the returned text. The
                ' type check here uses the raw field, not the remapped IdConcediu.
                If drCM.Item("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM.Item("xCMedMaladii_cod")) = "014" Then
                    If DifZile >= 90 Then
                        If DifZile <= 183 Then
                            MsgBox("Atentie la " & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbNewLine & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                        Else
                            mesajeCMInitiale = mesajeCMInitiale & vbNewLine & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                        End If
                    End If
                Else
                    mesajeCMInitiale = mesajeCMInitiale & vbNewLine & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            End If

        Else
            drD112New.Item("D_13") = drCM.Item("ConcediiMedicale_NrAvizMedic")
        End If
        drD112New.Item("D_14") = CInt(drCM.Item("ConcediiMedicale_NrZileS"))
        drD112New.Item("D_15") = CInt(drCM.Item("ConcediiMedicale_NrZileF"))
        ' D_16 is the total of employer days D_14 and fund days D_15.
        drD112New.Item("D_16") = CInt(drCM.Item("ConcediiMedicale_NrZileS")) + CInt(drCM.Item("ConcediiMedicale_NrZileF"))

        drD112New.Item("D_17") = CInt(drCM.Item("ConcediiMedicale_VenitBaza"))
        drD112New.Item("D_18") = CInt(drCM.Item("ConcediiMedicale_ZileBaza"))
        drD112New.Item("D_19") = CDbl(drCM.Item("ConcediiMedicale_VenitMediu"))

        drD112New.Item("D_20") = CInt(drCM.Item("ConcediiMedicale_IndS"))
        drD112New.Item("D_21") = CInt(drCM.Item("ConcediiMedicale_IndF"))

        ' Type 15 reports "RM" in D_23 instead of the diagnosis code.
        If IdConcediu = 15 Then
            drD112New.Item("D_23") = "RM"
        Else
            drD112New.Item("D_23") = drCM.Item("xCMedMaladii_cod")
        End If

        drD112New.Item("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        Return mesajeCMInitiale
    End Function

#End Region


End Class
