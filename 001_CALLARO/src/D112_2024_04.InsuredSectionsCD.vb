' Builds one employee's rows for sections B3, B4, B4.1, C and D of the declaration in the dataset
' dsD112, from a payroll row and, for D, a medical-leave row. The methods share form fields:
' drD112New holds whichever row is being built, drAsiguratB2, drAsiguratB3 and drAsiguratB4 hold
' earlier sections' rows that later sections read, and nrcrt tags every row except C's through
' asigurat_Id. Order matters: B3 must run before B4, which reads drAsiguratB3 and the bazaCassB4_5
' total that B3 adds to, and B41 must run after B4 because it rewrites B4_7 and B4_8 on the B4 row
' already added to its table. drAsiguratB2 must already refer to a B2 row before B4 runs.
' Secţiunea_Asigurat_D returns error text for the caller to collect instead of stopping.
Imports torvaTia
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB
Imports System.Windows.Forms

Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

#Region "Asiguratul"

    ''' <summary>
    ''' Section B3 row: medical-leave days and their CAS base come from the payroll row, while B3_2
    ''' to B3_5 and B3_8 to B3_11 are always zero.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow) 'da
        drD112New = dsD112.Tables("asiguratB3").NewRow()
        ist.setDataRowNonNull(drD112New)

        ' Kept so Secţiunea_Asigurat_B4 can add B3_7S and B3_7C into B4_7S and B4_7C.
        drAsiguratB3 = drD112New

        drD112New("B3_1") = ist.getIntegerValue(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = ist.getIntegerValue(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_7") = ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAScm"))
        ' Adds the leave CAS base to the shared bazaCassB4_5 total, which B4 copies into B4_5, so
        ' this must happen before B4 runs for the same person.
        bazaCassB4_5 += drD112New("B3_7")

        'B3_7S + B3_7C
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            ' Example: BazaCAScm 1000 and VenitFaraTaxe 200 give B3_7S = 200 and B3_7C = 1200;
            ' with no such income both stay 0.
            drD112New("B3_7S") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitFaraTaxe"))
            drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")
        Else
            drD112New("B3_7S") = 0
            drD112New("B3_7C") = 0
        End If


        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        drD112New("B3_12") = ist.getIntegerValue(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = ist.getIntegerValue(drCSP("CalculStatPlata_IndF"))

        ' Links the row to the current employee number held in nrcrt.
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Section B4 row: worked-day equivalent, contribution bases and amounts, then the minimum-wage
    ''' floor (…P) and the gap to it (…D).
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow) 'da
        Dim angajatorCod As String = ist.getStringValue(drCSP("CalculStatPlata_Denumire"))
        drD112New = dsD112.Tables("asiguratB4").NewRow()
        ist.setDataRowNonNull(drD112New)

        drAsiguratB4 = drD112New

        Dim oreReale As Integer = IST.getIntegerValue(drCSP("CalculStatPlata_OreRealizate"))
        Dim oreSupZN As Integer = IST.getIntegerValue(drCSP("CalculStatPlata_OreSupZN"))
        Dim oreSupZL As Integer = IST.getIntegerValue(drCSP("CalculStatPlata_OreSupZL"))

        ' Overtime is removed so B4_1 counts only normal hours, e.g. 176 realized hours minus 8
        ' weekday overtime minus 0 weekend overtime leaves 168.
        oreReale = oreReale - oreSupZN - oreSupZL

        ' Days equivalent: 168 hours with an 8-hour norm plus 2 rest-leave days gives 21 + 2 = 23.
        drD112New("B4_1") = (oreReale) / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        drD112New("B4_1r") = CInt((drD112New("B4_1")))
        drD112New("B4_1r") = 0

        drD112New("B4_2") = B4_2

        drD112New("B4_3") = bazaSomajB4_3

        drD112New("B4_5") = bazaCassB4_5

        Dim aCASstc As Integer = 0

        Dim venitSTC As Integer
        Dim aCASSstc As Integer

        ' With no previous-period row the stc amounts stay 0; aCASstc takes the
        ' CalculStatPlata_aCASSstc column, and that is the amount B4_6 adds.
        If drCSPant IsNot Nothing Then
            aCASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

            venitSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            aCASSstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        End If

        ' B4_6 sums the normal, exempt and LSC health contributions plus the previous-period
        ' amount.
        drD112New("B4_6") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + aCASstc

        ' The CAS base also includes the leave CAS base and the bazaCasB4_7 field prepared before
        ' this call.
        drD112New("B4_7") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) +
                            ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                            ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAScm")) +
                            bazaCasB4_7

        drD112New("B4_8") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) +
                            ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))

        ' B4_18 is filled only when DataStat is earlier than the cutoff compared here; otherwise
        ' it and B4_20 stay zero.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < New Date(2020, 10, 1) Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        Else
            drD112New("B4_18") = 0
        End If
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If

        ' Floor pro-rated by worked days, e.g. (3000 − 200) × 11 / 22 = 1400; B4_7P and B4_5P get
        ' it only when the declared base is below it.
        If Constructii Then
            Dim salMin As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * drD112New("B4_1") / intervalStat.NrZileLucratoare)

            If drD112New("B4_7") < salMin Then
                drD112New("B4_7P") = salMin
            Else
                drD112New("B4_7P") = 0
            End If

            ' For construction rows the contribution rate on the floor depends on Pilon2: paCAS
            ' when set, paCAScons otherwise.
            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            Else
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAScons / 100)
            End If

            If drD112New("B4_5") < salMin Then
                drD112New("B4_5P") = salMin
            Else
                drD112New("B4_5P") = 0
            End If

            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        Else
            ' Same floor as above, except that an untaxed income strictly between 0 and
            ' pVenitFaraTaxe switches to the full pSalMin before pro-rating.
            Dim salMin As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * drD112New("B4_1") / intervalStat.NrZileLucratoare)

            If ist.getIntegerValue(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                salMin = ist.RotRON(iscom.pSalMin * drD112New("B4_1") / intervalStat.NrZileLucratoare)
            End If
            If drD112New("B4_7") < salMin Then
                drD112New("B4_7P") = salMin
            Else
                drD112New("B4_7P") = 0
            End If

            drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)

            If drD112New("B4_5") < salMin Then
                drD112New("B4_5P") = salMin
            Else
                drD112New("B4_5P") = 0
            End If

            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        End If

        ' The difference is taken only when a floor applies and is not clamped at zero, so it can
        ' come out negative.
        If drD112New("B4_8P") > 0 Then
            drD112New("B4_8D") = ist.RotRON(drD112New("B4_8P") - drD112New("B4_8") - drD112New("B4_20"))
        Else
            drD112New("B4_8D") = 0
        End If

        If drD112New("B4_6P") > 0 Then
            drD112New("B4_6D") = drD112New("B4_6P") - drD112New("B4_6")
        Else
            drD112New("B4_6D") = 0
        End If

        'B4_7S + B4_7C
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B4_7S") = drAsiguratB2("B2_5S") + drAsiguratB2("B2_6S") + drAsiguratB2("B2_7S") + drAsiguratB3("B3_7S")
            drD112New("B4_7C") = drAsiguratB2("B2_5C") + drAsiguratB2("B2_6C") + drAsiguratB2("B2_7C") + drAsiguratB3("B3_7C")
        Else
            drD112New("B4_7S") = 0
            drD112New("B4_7C") = 0
        End If

        ' B4_14 uses the CAM leave base, not the CAS base used in B4_7.
        drD112New("B4_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) +
                             ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                             ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAMcm")) +
                             ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))


        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Construction employees only: splits B4_7 and B4_8 into two parts and rewrites them on the B4
    ''' row; for anyone else no row is added and drAsiguratB41 keeps its previous value.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow) 'da
        If Constructii Then
            drD112New = dsD112.Tables("asiguratB41").NewRow()
            ist.setDataRowNonNull(drD112New)

            drAsiguratB41 = drD112New

            Dim aCASstc As Integer = 0
            Dim venitSTC As Integer = 0
            Dim CASstc As Integer = 0
            If drCSPant IsNot Nothing Then
                aCASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

                venitSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                CASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            End If

            ' The leave base goes into B4_7i only when VenitTotalRealizat is positive, e.g. 2000 +
            ' 0 + 0 + 500 = 2500.
            drD112New("B4_7i") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) +
                                 venitSTC +
                                 ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) +
                    IIf(ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAScm")), 0)

            ' The nested IIf reduces to: add BazaCAScm exactly when VenitTotalRealizat is not
            ' positive, whatever the exempt income is, so the leave base is counted in B4_7i or
            ' B4_7f but never both; e.g. both incomes 0 and base 500 gives B4_7f = 500.
            drD112New("B4_7f") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                IIf(ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0,
                    IIf(ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) <= 0, ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAScm")),
                        IIf(ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0, ist.getIntegerValue(drCSP("CalculStatPlata_BazaCAScm")))
                    )
                )

            ' Writes through the kept reference to the row already in asiguratB4, so the table
            ' sees the new value; B4_7P, B4_8P and B4_8D from Secţiunea_Asigurat_B4 are not
            ' recomputed.
            drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")

            ' B4_29 is the new B4_7 less whatever B4_21 and B4_23 hold at this point.
            drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - drAsiguratB4("B4_23")

            ' The contribution part adds the previous-period CASstc and the LSC contribution to
            ' the normal CAS.
            drD112New("B4_8i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) +
                             CASstc +
                             ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))

            drD112New("B4_8f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))

            drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")


            ' B4_30 mirrors B4_29 for the contribution, less B4_25 and B4_27.
            drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - drAsiguratB4("B4_27")


            drD112New("SalBrut_B") = ist.getIntegerValue(drCSP("CalculStatPlata_SalariuIncadrare"))

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' Section C row with every listed column set to an empty string; unlike the other sections it
    ''' gets no asigurat_Id.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(ByVal drCSP As DataRow)  'da
        drD112New = dsD112.Tables("asiguratC").NewRow()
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
    ''' Builds one section D row per medical certificate and returns the validation errors found, as
    ''' text, empty when there are none; warnings are shown in message boxes and do not stop
    ''' generation.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String
        Dim cmIdTipConcediuMedial As Integer = ist.getIntegerValue(drCM("ConcediiMedicale_IdTipConcediuMedical"))
        Dim cmCodDOI As Integer = ist.getIntegerValue(drCM("ConcediiMedicale_CodDoi"))
        ' The time part is dropped by parsing the first 10 characters of the date's string form,
        ' which relies on the current culture's date format being 10 characters long.
        Dim cmDataEmitere As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        ' These checks use the raw leave type before the 22–24 remapping below.
        If cmIdTipConcediuMedial = 51 AndAlso cmDataEmitere < CDate("2020-10-30") Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " + vbCrLf + "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " + vbCrLf + vbCrLf + "D112 se va genera, dar DUK o sa dea eroare! " + vbCrLf + "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf cmIdTipConcediuMedial = 5 AndAlso cmCodDOI = 35 AndAlso cmDataEmitere > CDate("2020-11-02") Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " + vbCrLf + "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " + vbCrLf + vbCrLf + "D112 se va genera, dar DUK o sa dea eroare! " + vbCrLf + "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim erori As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow()
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString

        ' An initial certificate has no predecessor, so its initial-certificate fields are null; a
        ' continuation must name one or an error is added.
        If drCM("ConcediiMedicale_Initial") Then
            drD112New("D_3") = System.DBNull.Value
            drD112New("D_4") = System.DBNull.Value
            drD112New("Data_CMI") = System.DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            ' Data_CMI is only filled when the initial certificate's start date is present.
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)

            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                erori = erori & vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If
        End If

        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Types 22, 23 and 24 are declared as 2, 3 and 4 (22 Mod 20 = 2), which also drives the
        ' conditional columns below.
        If cmIdTipConcediuMedial >= 22 AndAlso cmIdTipConcediuMedial <= 24 Then
            cmIdTipConcediuMedial = cmIdTipConcediuMedial Mod 20
        End If

        If cmIdTipConcediuMedial <> 9 Then
            drD112New("D_8") = System.DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        If cmIdTipConcediuMedial = 17 Then
            drD112New("D_8a") = drCM("Salariat_CNP")
        Else
            drD112New("D_8a") = System.DBNull.Value
        End If

        ' The type code is always two digits: 5 becomes "05", 51 stays "51".
        If cmIdTipConcediuMedial < 10 Then
            drD112New("D_9") = "0" + cmIdTipConcediuMedial.ToString
        Else
            drD112New("D_9") = cmIdTipConcediuMedial.ToString
        End If

        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")

        If cmIdTipConcediuMedial <> 6 Then
            drD112New("D_11") = System.DBNull.Value
        Else
            drD112New("D_11") = ist.getIntegerValue(drCM("ConcediiMedicale_CodDoi"))
        End If

        If cmIdTipConcediuMedial = 5 OrElse cmIdTipConcediuMedial = 51 Then
            drD112New("D_12") = ist.getIntegerValue(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = System.DBNull.Value
        End If

        ' Without an expert-opinion number, a leave spanning 90 days or more from PrimaZiCM to
        ' DataStop is an error, e.g. 100 days for an ordinary type.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = System.DBNull.Value
            Dim cmDataStop As Date = CDate(drCM("ConcediiMedicale_DataStop"))
            Dim cmPrimaZiCM As Date = CDate(drCM("ConcediiMedicale_PrimaZiCM"))
            If cmDataStop.Subtract(cmPrimaZiCM).Days >= 90 Then
                ' Reads the raw column rather than the remapped type; type 12 with diagnosis "014"
                ' spanning 90 to 183 days only gets a warning, while beyond 183 days it is an
                ' error.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then
                    If cmDataStop.Subtract(cmPrimaZiCM).Days >= 90 AndAlso cmDataStop.Subtract(cmPrimaZiCM).Days <= 183 Then
                        MsgBox("Atentie la " & NumePrenume + vbCrLf & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." + vbCrLf & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                    Else
                        erori = erori & vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                    End If
                Else
                    erori = erori & vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            End If
        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If

        drD112New("D_14") = ist.getIntegerValue(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = ist.getIntegerValue(drCM("ConcediiMedicale_NrZileF"))
        ' D_16 adds the raw column values, unlike D_14 and D_15, which go through getIntegerValue.
        drD112New("D_16") = drCM("ConcediiMedicale_NrZileS") + drCM("ConcediiMedicale_NrZileF")
        drD112New("D_17") = ist.getIntegerValue(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = ist.getIntegerValue(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = drCM("ConcediiMedicale_VenitMediu")
        drD112New("D_20") = ist.getIntegerValue(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = ist.getIntegerValue(drCM("ConcediiMedicale_IndF"))

        ' Type 15 always reports "RM" instead of the diagnosis code.
        If cmIdTipConcediuMedial = 15 Then
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        ' Each error is prefixed by a line break and the employee's name, so the caller can
        ' concatenate results from several certificates.
        Return erori
    End Function


#End Region

End Class
