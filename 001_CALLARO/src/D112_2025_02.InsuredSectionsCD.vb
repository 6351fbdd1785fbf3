' Fills one insured person's rows in sections B3, B4, C and D of the dsD112 dataset. Each method
' takes a new row from a named table and passes it through ist.setDataRowNonNull. It then fills
' the columns from a payroll calculation row (drCSP) or a medical certificate row (drCM) and adds
' the row. The form-level drD112New is the working row and nrcrt links rows to the insured.
' drAsiguratB2 must already hold the B2 row, and B3 must run before B4, because B4 reads
' drAsiguratB3 and the bazaCassB4_5 total that B3 adds to. Section D returns warning text for the
' caller to collect.
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB
Imports torvaTia

Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Kept so that B4 can later read B3_7S and B3_7C for the same insured.
        drAsiguratB3 = drD112New

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))

        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))
        ' Running total that B4 writes into B4_5, so B3 has to run first for each insured.
        bazaCassB4_5 += drD112New("B3_7")

        ' Example: B3_7 = 1000 and VenitFaraTaxe = 200. If B2_5S = 0, then B3_7S = 200 and B3_7C =
        ' 1200. Otherwise B3_7S = 0 and B3_7C = 1000. With no VenitFaraTaxe, both are 0.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then 'avem salariu marit
            If drAsiguratB2("B2_5S") = 0 Then 'nu exista scutire de CAM pt concediu medical
                drD112New("B3_7S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
                drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")
            Else
                drD112New("B3_7S") = 0
                drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")
            End If

        Else 'nu avem salariu marit
            drD112New("B3_7S") = 0
            drD112New("B3_7C") = 0
        End If

        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))

        ' nrcrt ties this row to the insured's rows in the other section tables.
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' drCSPant is the previous calculation row and may be Nothing. The B4 totals combine this row
    ''' with the bases accumulated earlier and with the B2 and B3 rows already built.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim numsal As String = CStr(drCSP("CalculStatPlata_Denumire"))

        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New

        Dim oreNOaccidentCO_B1, oreS, oreF, oreSCutit As Integer

        oreS = drCSP("CalculStatPlata_OreRealizate")
        oreSCutit = drCSP("CalculStatPlata_OreSupZN")
        oreF = drCSP("CalculStatPlata_OreSupZL")

        ' Realized hours minus OreSupZN and OreSupZL hours.
        oreNOaccidentCO_B1 = oreS - oreSCutit - oreF

        ' Example: 168 realized, 0 OreSupZN, 8 OreSupZL and NormaOre 8 give 160 / 8 = 20. Adding
        ' ZileCO 2 gives B4_1 = 22. The "/" yields a Double, so the B4_1 column type decides how
        ' it is stored.
        drD112New("B4_1") = (oreNOaccidentCO_B1 / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
        ' B4_2, bazaSomajB4_3 and bazaCassB4_5 hold values accumulated before this call for the
        ' current insured.
        drD112New("B4_2") = B4_2

        drD112New("B4_3") = bazaSomajB4_3

        drD112New("B4_5") = bazaCassB4_5

        'II. În cursul clasei de venit:
        Dim paCASSstc As Integer = 0
        ' With no previous row, paCASSstc stays 0 and B4_6 takes only the current row's CASS
        ' amounts.
        If Not drCSPant Is Nothing Then
            paCASSstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            Dim venitSTCant As Integer = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            Dim acasSTCant As Integer = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))

        End If

        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + paCASSstc
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                            CInt(drCSP("CalculStatPlata_BazaCAScm")) +
                            bazaCasB4_7

        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))

        'pt LSC exista doua formule de calcul
        ' pana in oct 2020 B4_18= "cas retinuta" (B4_20)
        ' incepand din oct 2020 B4_18= venitul LSC (cat salariu datorita scutirii de casscm)
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < #10/1/2020# Then 'luna de concediu scutita comunicata de asiguratul C2 - VECHE
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))  'VENIT LSC
        Else
            drD112New("B4_18") = 0  'VECHE
        End If

        'pt LSC exista o singura formula de calcul - B4_20=cas retinut
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If


        If Constructii Then
            ' Minimum income prorated by B4_1 over working days. Example: pSalMin 4000,
            ' pVenitFaraTaxe 200, B4_1 22 and 22 working days give 3800.
            Dim venitMinim As Integer = ist.RotRON(((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("B4_1"))) / intervalStat.NrZileLucratoare)

            ' - B4_7P

            If drD112New("B4_7") < venitMinim Then
                drD112New("B4_7P") = venitMinim
            Else
                drD112New("B4_7P") = 0
            End If

            'B4_8P
            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            Else
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAScons / 100)
            End If


            ' - B4_5P
            If drD112New("B4_5") < venitMinim Then
                drD112New("B4_5P") = venitMinim
            Else
                drD112New("B4_5P") = 0
            End If

            'B4_6P
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        Else
            ' Same base as in the Constructii branch. When VenitFaraTaxe lies strictly between 0
            ' and pVenitFaraTaxe, the full pSalMin is prorated instead. Example: 4000 with B4_1 11
            ' over 22 days gives 2000.
            Dim venitMinim As Integer = ist.RotRON(((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("B4_1"))) / intervalStat.NrZileLucratoare)

            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                venitMinim = ist.RotRON(iscom.pSalMin * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)
            End If

            ' - B4_7P
            If drD112New("B4_7") < venitMinim Then
                drD112New("B4_7P") = venitMinim
            Else
                drD112New("B4_7P") = 0
            End If

            'B4_8P
            drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            ' - B4_5P
            If drD112New("B4_5") < venitMinim Then
                drD112New("B4_5P") = venitMinim
            Else
                drD112New("B4_5P") = 0
            End If

            'B4_6P
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        End If


        'B4_8D
        If drD112New("B4_8P") > 0 Then
            ' Example: B4_8P 950, B4_8 900 and B4_20 0 give B4_8D = 50.
            drD112New("B4_8D") = ist.RotRON(drD112New("B4_8P") - drD112New("B4_8") - drD112New("B4_20"))
        Else
            drD112New("B4_8D") = 0
        End If


        'B4_6D
        If drD112New("B4_6P") > 0 Then
            ' Difference between CASS due on the minimum and the CASS already in B4_6.
            drD112New("B4_6D") = drD112New("B4_6P") - drD112New("B4_6")
        Else
            drD112New("B4_6D") = 0
        End If

        'B4_7S
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then 'avem salariu marit
            ' Sums the S and C parts of B2 and B3. This relies on drAsiguratB2 and drAsiguratB3
            ' still referencing this insured's rows.
            drD112New("B4_7S") = drAsiguratB2("B2_5S") + drAsiguratB2("B2_6S") + drAsiguratB2("B2_7S") + drAsiguratB3("B3_7S")
            drD112New("B4_7C") = drAsiguratB2("B2_5C") + drAsiguratB2("B2_6C") + drAsiguratB2("B2_7C") + drAsiguratB3("B3_7C")

        Else 'nu avem salariu marit
            drD112New("B4_7S") = 0
            drD112New("B4_7C") = 0
        End If


        ' Unlike B4_7, this uses BazaCAMcm and adds VenitLSC whatever the period.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                             CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds a C row with the listed columns set to empty strings after the null defaults. Unlike
    ''' the other sections, no asigurat_Id is set here.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratC").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C_1") = ""
        drD112New("C_2") = ""
        drD112New("C_3") = ""
        drD112New("C_4") = ""
        drD112New("C_5") = ""
        drD112New("C_8") = ""
        drD112New("C_9") = ""
        drD112New("C_10") = ""
        drD112New("C_11") = ""
        drD112New("C_17") = ""
        drD112New("C_18") = ""
        drD112New("C_19") = ""

        dsD112.Tables("asiguratC").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one D row per medical certificate. Problems that block correct completion are appended
    ''' to the returned text, which is empty when none are found. Code and date mismatches are shown
    ''' at once in a message box and do not stop generation.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String
        Dim iti As Integer = drCM("ConcediiMedicale_IdTipConcediuMedical")
        Dim codDOI As Integer = drCM("ConcediiMedicale_CodDoi")
        ' Round-trips through a string, taking the first 10 characters to drop the time part. This
        ' depends on the current culture's date format.
        Dim dataEmit As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        ' These checks use the unmapped certificate type.
        If iti = 51 AndAlso dataEmit < #10/30/2020# Then
            MessageBox.Show($"Atentie mare aici la CM aferent salariatului {NumePrenume}! {Chr(13)}{Chr(10)}Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 {Chr(13)}{Chr(10)}{Chr(13)}{Chr(10)}D112 se va genera, dar DUK o sa dea eroare! {Chr(13)}{Chr(10)}Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf iti = 5 AndAlso codDOI = 35 AndAlso dataEmit > #11/2/2020# Then
            MessageBox.Show($"Atentie mare aici la CM aferent salariatului {NumePrenume}! {Chr(13)}{Chr(10)}Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 {Chr(13)}{Chr(10)}{Chr(13)}{Chr(10)}D112 se va genera, dar DUK o sa dea eroare! {Chr(13)}{Chr(10)}Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim msg As String = ""

        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString
        ' For an initial certificate, the references to an initial certificate stay null.
        ' Otherwise they are copied, and a missing series or number adds a warning.
        If CBool(drCM("ConcediiMedicale_Initial")) Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                msg = msg & vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If
        End If
        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        If iti >= 22 AndAlso iti <= 24 Then
            ' Types 22 to 24 become 2 to 4 (23 Mod 20 = 3) before the D_8 to D_23 rules below.
            iti = iti Mod 20
        End If
        If iti <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        If iti <> 17 Then
            drD112New("D_8a") = DBNull.Value
        Else
            drD112New("D_8a") = drCM("Salariat_CNP")
        End If

        ' Two-digit type code: 5 becomes "05" and 51 stays "51".
        If iti < 10 Then
            drD112New("D_9") = "0" & iti.ToString
        Else
            drD112New("D_9") = iti.ToString
        End If

        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")
        ' CodDoi goes to D_11 only for type 6, and to D_12 only for types 5 and 51.
        If iti <> 6 Then
            drD112New("D_11") = DBNull.Value
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If
        If iti = 5 OrElse iti = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi")) '########## ATENTIE SOLUTIE PROVIZORIE, pana la aparitia altei norme/ordin/hotarare care sa clarifice modul de completare a cmp D_12 din declaratia 112
        Else
            drD112New("D_12") = DBNull.Value
        End If
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            Dim dataStop As Date = drCM("ConcediiMedicale_DataStop")
            Dim primaZi As Date = drCM("ConcediiMedicale_PrimaZiCM")
            ' Span from PrimaZiCM to DataStop in days. Example: 120 days with type 12 and
            ' diagnosis "014" only shows a message box. 200 days, or 120 days with any other type,
            ' appends a warning to msg.
            If dataStop.Subtract(primaZi).Days >= 90 Then
                '  La cod diagnostic 014 se pot solutiona rep. respiratorie pana la 6 luni, deci conditia e valabila de la 184 de zile incolo - 
                '  fie la cod diagnostic diferit de 014 orice conc. med > 90 zile are nevoie de aviz medic expert CASS.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then
                    If dataStop.Subtract(primaZi).Days >= 90 AndAlso dataStop.Subtract(primaZi).Days <= 183 Then
                        MsgBox($"Atentie la {NumePrenume}" & vbCrLf & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator)." & "Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                    Else
                        msg = msg & vbCrLf & $"{NumePrenume}" & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                    End If
                Else
                    msg = msg & vbCrLf & $"{NumePrenume}" & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            End If
        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If

        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))
        ' D_16 is the sum of the two day counts, D_14 and D_15.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))


        ' Type 15 reports "RM" instead of the diagnosis code.
        If iti = 15 Then
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        ' The caller receives the accumulated warnings, each starting with a line break and the
        ' employee's name.
        Return msg
    End Function
End Class
