' Builds the insured-person sections B4, B4.1, C and D of the D112 declaration as new rows in the
' dsD112 tables, taking amounts from a payroll row (drCSP), from an optional second payroll row
' (drCSPant) and from medical-leave rows. Each method reuses the shared drD112New as its working
' row and stamps it with nrcrt before adding it. Section B4 reads the drAsiguratB2 and
' drAsiguratB3 rows and keeps its own row in drAsiguratB4. For construction employers, B4.1 later
' overwrites B4_7 and B4_8 in that kept row, so B4 must run first for the same insured. Section D
' returns collected error text instead of stopping.
Imports torvaTia
Imports CALLARO.CALLARO_PUB.isComune
Imports System.Drawing.Printing

Partial Public Class D112_2023_11
    Inherits Form
    Implements Declaratia112

#Region "Variabile Publice - Outside IS menu"


#End Region

#Region "D112 - SECTIUNE B"

    ''' <summary>
    ''' Fills one asiguratB4 row: the worked-days figure, the social (CAS) and health (CASS) bases
    ''' and contributions, and, when a base is under the prorated minimum wage, the minimum base,
    ''' its contribution and the difference to pay.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)

        Dim NumePrenume As String = CStr(drCSP("CalculStatPlata_Denumire"))

        ' drAsiguratB4 keeps this row after it is added, so Secţiunea_Asigurat_B41 can rewrite its
        ' totals.
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New

        Dim NrOreLucrate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim NrOreSupZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim NrOreSupZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        ' Overtime hours are removed so that only normal hours count toward the days worked.
        NrOreLucrate = NrOreLucrate - NrOreSupZN - NrOreSupZL

        ' Converts hours to days and adds rest-leave days; for example (168 − 8 overtime) / 8-hour
        ' norm + 2 leave days = 22.
        drD112New("B4_1") = NrOreLucrate / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        drD112New("B4_1r") = drD112New("B4_1")
        drD112New("B4_1r") = 0

        drD112New("B4_2") = B4_2
        drD112New("B4_3") = bazaSomajB4_3 '' RowsListBazaCASS_Somaj
        drD112New("B4_5") = bazaCassB4_5
        Dim VenitSTC As Integer = 0
        Dim CASSstc As Integer = 0
        Dim CASstc As Integer = 0

        ' drCSPant may be Nothing; then the carried-over STC amounts stay 0.
        If Not drCSPant Is Nothing Then
            CASSstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            VenitSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            CASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        End If
        ' The CASS total is the sum of the normal, exempt and LSC amounts plus the CASS carried
        ' over from drCSPant.
        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + CASSstc

        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + bazaCasB4_7
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))

        ' LSC income is reported in B4_18 only for declarations dated before October 2020;
        ' otherwise it is 0.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso (DataStat < #10/1/2020#) Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        Else
            drD112New("B4_18") = 0
        End If

        ' The LSC contribution in B4_20 follows B4_18, so it is zeroed whenever B4_18 is.
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If

        If Constructii = True Then ''Secţiunea: 01-Industria construcţiilor
            ' Minimum base = (minimum wage − tax-free amount) × B4_1 / working days, rounded; for
            ' example (3000 − 200) × 11 / 22 = 1400. CInt rounds B4_1 to a whole number first.
            Dim BazaMinima As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)

            ' B4_7P holds the minimum base only when the declared CAS base falls below it; 0 means
            ' no top-up.
            If drD112New("B4_7") < BazaMinima Then
                drD112New("B4_7P") = BazaMinima
            Else
                drD112New("B4_7P") = 0
            End If
            ' Second-pillar pensioners in construction use paCAS; all others here use paCAScons.
            If CBool(drCSP("CalculStatPlata_Pilon2")) Then ''pensionar pilon 2
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            Else
                drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAScons / 100)
            End If

            If drD112New("B4_5") < BazaMinima Then
                drD112New("B4_5P") = BazaMinima
            Else
                drD112New("B4_5P") = 0
            End If
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)

        Else ''Constructii

            Dim BazaMinima As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)

            ' When the tax-free income is positive but under the tax-free ceiling, the minimum
            ' base uses the full minimum wage without deducting the ceiling.
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                BazaMinima = ist.RotRON(iscom.pSalMin * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)
            End If

            If drD112New("B4_7") < BazaMinima Then
                drD112New("B4_7P") = BazaMinima
            Else
                drD112New("B4_7P") = 0
            End If
            drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)

            If drD112New("B4_5") < BazaMinima Then
                drD112New("B4_5P") = BazaMinima
            Else
                drD112New("B4_5P") = 0
            End If
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        End If

        ' The CAS difference is the missing contribution plus CAS at paCAS on B3_7, so
        ' drAsiguratB3 must already hold this insured's B3 row.
        If drD112New("B4_8P") > 0 Then       ''B4_8D    1	Diferență de calculat pentru CAS – pensionari pilon II
            drD112New("B4_8D") = ist.RotRON((drD112New("B4_8P") - drD112New("B4_8")) + drAsiguratB3("B3_7") * iscom.paCAS / 100)
        Else
            drD112New("B4_8D") = 0
        End If

        ' The CASS difference is simply the minimum-base contribution minus what was already
        ' withheld.
        If drD112New("B4_6P") > 0 Then      ''B4_6D    1	Diferență de calculat pentru CASS
            drD112New("B4_6D") = drD112New("B4_6P") - drD112New("B4_6")
        Else
            drD112New("B4_6D") = 0
        End If

        ' With tax-free income, the exempt (S) and C bases are summed from the B2 and B3 rows set
        ' earlier for this insured.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B4_7S") = drAsiguratB2("B2_5S") + drAsiguratB2("B2_6S") + drAsiguratB2("B2_7S") + drAsiguratB3("B3_7S")
            drD112New("B4_7C") = drAsiguratB2("B2_5C") + drAsiguratB2("B2_6C") + drAsiguratB2("B2_7C") + drAsiguratB3("B3_7C")
        Else
            drD112New("B4_7S") = 0 'Baza asigurări sociale de sănătate – scutit exclusiv de plata contribuţiei de asigurări sociale de sănătate
            drD112New("B4_7C") = 0
        End If

        ' B4_14 uses the CAM medical-leave base, while B4_7 uses the CAS medical-leave base.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' For construction employers only, splits the CAS base and contribution into the i and f parts
    ''' of an asiguratB41 row and writes the new totals back into the B4 row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)

        If Constructii = True Then
            drD112New = dsD112.Tables("asiguratB41").NewRow

            ist.setDataRowNonNull(drD112New)

            drAsiguratB41 = drD112New

            Dim VenitSTC As Integer = 0
            Dim CASstc As Integer = 0
            If Not drCSPant Is Nothing Then
                Dim CASSstc As Integer
                CASSstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                VenitSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                CASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            End If
            ' The medical-leave CAS base goes into B4_7i only when normal realized income is
            ' positive.
            drD112New("B4_7i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + VenitSTC + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) +
                                 IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0)
            ' The nested IIf reduces to one rule: the medical-leave base is added here exactly
            ' when normal realized income is not positive, so it lands in either B4_7i or B4_7f
            ' and never both. For example, realized income 0 and exempt income 500 give 500 plus
            ' that base.
            drD112New("B4_7f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                                 IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0,
                                     IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso Not CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")),
                                         IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0,
                                             IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso Not CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0))))
            ' Overwrites B4_7 in the row already added by Secţiunea_Asigurat_B4, so B4_7P and
            ' B4_8D computed there stay based on the earlier B4_7.
            drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")

            ' B4_29 is the new B4_7 minus B4_21 and B4_23 as they stand in the B4 row.
            drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - drAsiguratB4("B4_23")
            ' The integral CAS part adds the carried-over STC CAS and the LSC CAS to the normal
            ' CAS.
            drD112New("B4_8i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) + CASstc + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            drD112New("B4_8f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))
            drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")

            ' B4_30 is the new B4_8 minus B4_25 and B4_27 from the B4 row.
            drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - drAsiguratB4("B4_27")

            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)

        End If
    End Sub

    ''' <summary>
    ''' Adds an asiguratC row whose listed text columns are set to empty strings; the payroll row is
    ''' not read.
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
    ''' Builds one asiguratD row from a medical-leave certificate and returns the problems found as
    ''' text; an empty string means none. Problems never stop the row from being added.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String

        Dim ConcMedTip As Integer = drCM("ConcediiMedicale_IdTipConcediuMedical")
        Dim CodDoi As Integer = drCM("ConcediiMedicale_CodDoi")
        ' Takes the first 10 characters of the formatted date and parses them back, keeping only
        ' the date part for the comparisons below.
        Dim DataEmitere As DateTime = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))
        ' Both checks only warn the user; generation continues with the codes as entered.
        If ConcMedTip = 51 AndAlso DataEmitere < #10/30/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf & "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbCrLf & vbCrLf &
            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf & "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf ConcMedTip = 5 AndAlso CodDoi = 35 AndAlso DataEmitere > #11/2/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf & "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbCrLf & vbCrLf &
            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf & "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim erCM As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        ''sd value: All character strings acceptable except ","
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString())

        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString() ''sd value: A string with max 8 positions

        ' An initial certificate has no linked earlier certificate, so its D_3, D_4 and Data_CMI
        ' stay null.
        If CBool(drCM("ConcediiMedicale_Initial")) Then ' ''obligative dar numai daca ConcediiMedicale_Initial=0(false)
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString())    ''sd values : All character strings acceptable except : " , "
            drD112New("D_4") = drCM("CMInitial_Numar").ToString()     ''sd values : A string with max 8 positions
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            ' A continuation certificate missing the initial series or number adds an error line.
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                erCM = erCM & vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If
        End If

        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)   ''sd values - Format: YYYY-MM-DD
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)   ''sd values - Format: YYYY-MM-DD
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)    ''sd values - Format: YYYY-MM-DD

        ' Maps codes 22–24 to 2–4 (22 Mod 20 = 2) before all the code-based choices below,
        ' including D_9. The warnings above still see the unmapped code.
        If ConcMedTip >= 22 AndAlso ConcMedTip <= 24 Then ConcMedTip = ConcMedTip Mod 20
        If ConcMedTip <> 9 Then
            drD112New("D_8") = DBNull.Value ''sd values : A string with max 13 positions
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil") ''sd values : A string with max 13 positions
        End If

        If ConcMedTip = 17 Then
            drD112New("D_8a") = drCM("Salariat_CNP")
        Else
            drD112New("D_8a") = DBNull.Value
        End If


        ' Pads to two digits: 5 gives "05", while 51 stays "51".
        If ConcMedTip < 10 Then
            drD112New("D_9") = "0" & ConcMedTip.ToString      ''Tipul concediului medical
        Else
            drD112New("D_9") = ConcMedTip.ToString ''Tipul concediului medical
        End If
        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")

        If ConcMedTip <> 6 Then
            drD112New("D_11") = DBNull.Value   ''codurile pot fi: 1. 9, 10, 11, 12, 13, 14, 15, 16, 17, 18;2. 6
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If

        ' CodDoi is reported in D_12 for codes 5 and 51, and in D_11 only for code 6.
        If ConcMedTip = 5 OrElse ConcMedTip = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = DBNull.Value   ''codurile pot fi: 1. 1, 2, 3, 4, 5, 6, 7, 8;  2. 5
        End If


        Select Case True
            ' Without an expert-opinion number, long leaves are checked; the span is DataStop
            ' minus PrimaZiCM in whole days.
            Case IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = ""
                drD112New("D_13") = DBNull.Value

                Dim DataStop As Date = CDate(drCM("ConcediiMedicale_DataStop"))
                Dim PrimaZiCM As Date = CDate(drCM("ConcediiMedicale_PrimaZiCM"))
                Dim nr = DataStop.Subtract(PrimaZiCM)

                If nr.Days >= 90 Then
                    ' This test reads the raw certificate code, not the mapped ConcMedTip.
                    If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then
                        If nr.Days >= 90 Then
                            If nr.Days <= 183 Then
                                ' Code 12 with diagnosis "014" and a span of 90 to 183 days gets
                                ' only a warning; Exit Select skips the error line below.
                                MsgBox("Atentie la " & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator)." & _
                                       "Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                                Exit Select
                            End If
                        End If
                    End If


                    ' Any other span of 90 days or more without the number is returned as an
                    ' error; for example 200 days with code 12 and "014" also ends up here.
                    erCM = erCM & vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            Case Else
                drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")  ''sd values : A string with max 12 positions
        End Select

        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))
        ' D_16 is the total of the NrZileS and NrZileF day counts.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))   ''sd values: 1....31

        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))

        If (ConcMedTip = 15) Then ''Pt 7 si 8 feb 2022 lipseste din codIndemn=15 codDiagn xCMedMaladii_cod=037,038,039
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        ' The caller receives the combined error text, each entry beginning with the insured's
        ' name.
        Return erCM
    End Function


#End Region


End Class
