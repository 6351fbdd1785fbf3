Imports System.Data.SqlClient
Imports torvaTia.IST_PUB
Imports appShared
Imports Interfaces.interfete

Imports CALLARO.CALLARO_PUB
Imports FastReport

Partial Public Class D112_2023_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

#Region "Declaratia Sectiunea Asigurat B41 Forma pentru Constructii"

    ''' <summary>
    ''' Adds one row to asiguratB41 only for construction-sector employees; otherwise nothing is
    ''' written. It also writes totals into drAsiguratB4, which must already hold the current
    ''' employee's B4 row, including B4_21 and B4_25.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(drCSP As DataRow, drCSPant As DataRow)
        If Constructii = True Then
            ' drD112New is shared by every section method and is overwritten on each call, so it
            ' refers to this row only until the next section runs.
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB41 = drD112New

            ' These stay 0 when there is no previous-period row, so the sums below then use only
            ' current-month values.
            Dim VenitSTC As Integer = 0
            Dim aCASstc As Integer = 0
            Dim aCASSstc As Integer = 0


            ' The suspension and incomplete-month amounts come from the previous-period row
            ' drCSPant.
            If drCSPant IsNot Nothing Then
                ' ITM Suspendare totala, Suspendare temporara, luni necomplete
                aCASSstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                VenitSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                aCASstc = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            End If
            '1.	Suma realizată în luna pentru care se face declaraţia
            drD112New("B4_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + VenitSTC + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            '2.	Suma determinarea venitului neimpozabil
            drD112New("B4_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            '.	Suma din coloana 1  - coloana 2
            drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")
            '1.	Contribuţia individuală de asigurări sociale de sănătate calculată
            drD112New("B4_6i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASS")) + aCASSstc + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            '2.	Contribuţia individuală de asigurări sociale de sănătate pentru veniturile scutite
            drD112New("B4_6f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASSscutit"))
            '3.	Contribuţia individuală de asigurări sociale de sănătate datorată, stabilită

            drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")

            '1.	Baza de calcul a contribuţiei individuale de asigurări sociale
            drD112New("B4_7i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + VenitSTC + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0)
            '2.	Baza de calcul privind veniturile scutite de contribuţia individuală de asigurări sociale
            drD112New("B4_7f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0, IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso Not (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0), CInt(drCSP("CalculStatPlata_BazaCAScm")), IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0, IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso Not (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0), CInt(drCSP("CalculStatPlata_BazaCAScm")), 0))))
            ' Each total is the sum of its two sub-columns, for example 4000 + 500 = 4500.
            drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")
            ' Relies on B4_21 already being set on drAsiguratB4 and on bazaCASB4_23. For example,
            ' 4500 - 300 - 200 = 1200.
            drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - bazaCASB4_23

            '1.	Contribuţia individuală de asigurări sociale calculată la baza de calcul din coloana 1
            drD112New("B4_8i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) + aCASstc + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            '2.	Contribuţia individuală de asigurări sociale pentru veniturile scutite
            drD112New("B4_8f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))

            '3.	Contribuţia individuală de asigurări sociale datorată, stabilită

            drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")
            ' Same rule as B4_29: B4_25 and CASB4_27 must already be filled before this runs.
            drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - CASB4_27

            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))

            If Constructii = True Then
                drD112New("B4_5iP") = 0
            Else 'de revizuit partea de pensionari calificati
                drD112New("B4_5iP") = 0
            End If

            If Constructii = True Then
                drD112New("B4_6iP") = ist.RotRON(drD112New("B4_5iP") * iscom.paCASS / 100)
            Else
                drD112New("B4_6iP") = 0
            End If

            If Constructii = True Then
                drD112New("B4_7iP") = 0
            Else
                drD112New("B4_7iP") = 0
            End If

            If Constructii = True Then
                drD112New("B4_8iP") = 0
            Else
                drD112New("B4_8iP") = ist.RotRON(drD112New("B4_7iP") * iscom.paCAS / 100)
            End If

            drD112New("B4_5fP") = 0
            If Constructii = True Then
                drAsiguratB4("B4_5P") = drD112New("B4_5iP") + drD112New("B4_5fP")
            End If
            If Constructii = True Then
                drD112New("B4_6fP") = ist.RotRON(drD112New("B4_5fP") * iscom.paCASS / 100)
                drAsiguratB4("B4_6P") = drD112New("B4_6iP") + drD112New("B4_6fP")
            Else
                drD112New("B4_6fP") = 0
            End If

            If Constructii = True Then
                drD112New("B4_7fP") = 0
                drAsiguratB4("B4_7P") = drD112New("B4_7iP") + drD112New("B4_7fP")
            Else
                drD112New("B4_7fP") = 0
            End If

            If Constructii = True Then
                drD112New("B4_8fP") = ist.RotRON(drD112New("B4_7fP") * iscom.paCAScons / 100)
                drAsiguratB4("B4_8P") = drD112New("B4_8iP") + drD112New("B4_8fP")
            Else
                drD112New("B4_8fP") = 0
            End If

            ' nrcrt links this row to the insured person currently being written, so it must be
            ' set for that person before the call.
            drD112New("asigurat_Id") = nrcrt

            ' The row is added to the table only after every column has been assigned.
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)

        End If
    End Sub

#End Region

#Region "Drepturi salariale avand obligatia realizarii de contributii obligatoriisecti C1 . C19"

    ''' <summary>
    ''' Adds exactly one row per call, with every C column left as an empty string.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratC").NewRow
        ist.setDataRowNonNull(drD112New)

        '1.	Drepturi salariale brute cu reţineri în avans pentru ratele scadente ale pensiilor facultative datorate pentru luna curentă*)
        drD112New("C_1") = ""
        '2.	Drepturi salariale brute cu contribuţia individuală de asigurări sociale de sănătate calculată**)
        drD112New("C_2") = ""
        '3.	Drepturi salariale brute cu contribuţia individuală de asigurări sociale de sănătate neutilizate la calculul bazei***)
        drD112New("C_3") = ""
        '4.	Restituiri de drepturi salariale plătite în exces de către angajator
        drD112New("C_4") = ""
        '5.	Drepturi salariale brute aferente concediului paternal stabilite conform Ordonanţei de urgenţă a Guvernului nr. 111/2010
        drD112New("C_5") = ""
        '8.	Drepturi salariale brute cu reţineri în sumă fixă pentru plata cotizaţiei la sindicat
        drD112New("C_8") = ""
        '9.	Drepturi salariale brute cu reţineri în sumă fixă din salarii pentru plata altor sume;
        drD112New("C_9") = ""
        '10.	Drepturi salariale brute cu reţineri necesare recuperării unor debite reprezentând venituri salariale nete realizate pe perioada concediilor fără plată (art. 167 din Legea nr. 53/2003 – Codul Muncii) din drepturile salariale brute
        drD112New("C_10") = ""
        ' 11.	Restituiri de drepturi salariale brute reţinute în exces pentru cotizaţia la casa de pensii facultative
        drD112New("C_11") = ""
        '17.	Drepturi salariale brute cu reţineri pentru ratele scadente ale creditelor datorate pentru luna curentă
        drD112New("C_17") = ""
        '18.	Drepturi salariale brute cu impozit calculat pentru luna curentă
        drD112New("C_18") = ""
        '19.	Restituiri de drepturi salariale brute reţinute în exces pentru impozitul calculat pentru luna curentă şi/sau pentru ratele scadente ale creditelor
        drD112New("C_19") = ""

        dsD112.Tables("asiguratC").Rows.Add(drD112New)

    End Sub

#End Region

#Region "Concedii Medicale"
    Private Function Secţiunea_Asigurat_D(drCM As DataRow, NumePrenume As String) As String

        ' CInt throws on DBNull, so both codes must be present even when the second code is not
        ' used.
        Dim cIndemnizatieBoala As Integer = CInt(drCM("ConcediiMedicale_IdTipConcediuMedical"))
        Dim cIndemnizatieBoala2 As Integer = CInt(drCM("ConcediiMedicale_CodDoi"))

        ' Keeps only the first 10 characters so the date comparisons ignore the time of day. This
        ' assumes the culture's date text is 10 characters long, as in "30.10.2020".
        Dim dataEmitereConcediuMedical As DateTime = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        ' Both checks only warn, and the row is still generated. The bounds are strict: code 51
        ' issued on 30.10.2020, or 05 with 35 issued on 02.11.2020, raises no warning.
        If cIndemnizatieBoala = 51 AndAlso dataEmitereConcediuMedical < New Date(2020, 10, 30) Then

            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " + vbCrLf +
                            "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " + vbCrLf +
                            vbCrLf +
                            "D112 se va genera, dar DUK o sa dea eroare! " + vbCrLf +
                            "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")

        ElseIf cIndemnizatieBoala = 5 AndAlso cIndemnizatieBoala2 = 35 AndAlso dataEmitereConcediuMedical > New Date(2020, 11, 2) Then

            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " + vbCrLf +
                            "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " + vbCrLf +
                            vbCrLf +
                            "D112 se va genera, dar DUK o sa dea eroare! " + vbCrLf +
                            "Ar fi trebuit folosit Codul de indemnizatie boala 51.")

        End If

        ' Notes gathered here are returned to the caller. The message boxes above are shown
        ' immediately and are not added to it.
        Dim fMsg As String = ""

        'Adding Rows
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString) 'serie
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString 'nummar
        ' An initial certificate has no predecessor. A continuation certificate takes the series,
        ' number and start date of its initial certificate.
        If CBool(drCM("ConcediiMedicale_Initial")) Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString) 'serieInitial
            drD112New("D_4") = drCM("CMInitial_Numar").ToString 'numarInitial
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)  'DataStartCMi

            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                fMsg = fMsg & vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If

        End If

        ' Dates are stored as the same 10-character text used above.
        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Codes 22 to 24 are reported as 2 to 4, for example 23 Mod 20 = 3. This must run before
        ' the code checks below and before D_9 is built.
        If cIndemnizatieBoala >= 22 AndAlso cIndemnizatieBoala <= 24 Then
            cIndemnizatieBoala = cIndemnizatieBoala Mod 20
        End If

        If cIndemnizatieBoala = 9 Then
            ' Only code 9 carries the child's CNP.
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil") 'CNP_minor
        Else
            drD112New("D_8") = DBNull.Value
        End If

        ' Only code 17 uses the employee's own CNP.
        If cIndemnizatieBoala = 17 Then 'Special, numai pt 17 / Asigurat el insusi in concediu
            drD112New("D_8a") = drCM("Salariat_CNP")
        Else
            drD112New("D_8a") = DBNull.Value
        End If

        ' Indentificarea concediului medical
        If cIndemnizatieBoala < 10 Then 'cod indemnizatie boala 
            ' The code is padded to two digits: 3 becomes "03", while 51 stays "51".
            drD112New("D_9") = "0" & cIndemnizatieBoala.ToString
        Else
            drD112New("D_9") = cIndemnizatieBoala.ToString
        End If

        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent") 'Codul emitentului concediului medical

        ' D_11 and D_12 both come from CodDoi; which one is filled depends on the code.
        If cIndemnizatieBoala = 6 Then
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi")) 'StudentCodDoi
        Else
            drD112New("D_11") = DBNull.Value
        End If

        If cIndemnizatieBoala = 5 OrElse cIndemnizatieBoala = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi")) 'bolainfectioasa
        Else
            drD112New("D_12") = DBNull.Value
        End If

        ' With no expert-opinion number, D_13 is null and long leaves are flagged.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            Dim dtData_Sf As Date = drCM("ConcediiMedicale_DataStop")
            Dim dtdtPrimaZiCM As Date = CDate(drCM("ConcediiMedicale_PrimaZiCM"))
            ' Days is the plain difference between the two dates, not an inclusive count. A leave
            ' from 1 Jan to 31 Mar gives 89 and is not flagged, while 1 Jan to 1 Apr gives 90.
            If dtData_Sf.Subtract(dtdtPrimaZiCM).Days >= 90 Then
                Dim tbcIntre91si183 As Boolean = False

                ' Tuberculosis code 12 with diagnosis "014", lasting 90 to 183 days, gets only an
                ' informative message and no note in fMsg.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then
                    If dtData_Sf.Subtract(dtdtPrimaZiCM).Days >= 90 Then
                        If dtData_Sf.Subtract(dtdtPrimaZiCM).Days <= 183 Then

                            MsgBox("Atentie la " & NumePrenume & vbCrLf +
                                    "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf &
                                    "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator)." &
                                    "Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                            tbcIntre91si183 = True
                        End If
                    End If
                End If

                If Not tbcIntre91si183 Then
                    fMsg = fMsg & vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            End If

        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic") 'NrAvizMedicExpert
        End If

        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS")) 'SeiaNrZile
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF")) 'FondalNrZile
        ' Total days is paid days from both sources, for example 3 + 7 = 10.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF")) ' TotNrZile
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza")) 'Baza de calcul
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS")) ' sa024
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF")) 'sa023

        ' Code 15 reports "RM" instead of a diagnosis code.
        If cIndemnizatieBoala = 15 Then
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        Return fMsg

    End Function

#End Region

End Class
