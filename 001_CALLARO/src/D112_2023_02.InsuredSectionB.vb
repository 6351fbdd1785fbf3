Imports System.Data.SqlClient
Imports CALLARO.CALLARO_PUB
Imports CALLARO.IST_PUB
Imports SpreadSheetGear
Partial Public Class D112_2023_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    ''' <summary>
    ''' Builds up to three B1 rows for one employee: the main row, a row for STC days taken from the
    ''' previous pay record, and a row for LSC days. It also resets and fills the B4 totals, so it
    ''' must run before Secţiunea_Asigurat_B2 and Secţiunea_Asigurat_B4 for the same employee.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(drCSP As DataRow, drCSPant As DataRow)
        'Secţiunea II - asigurat persoana fizica - Beneficiarul veniturilor [pag 2]
        Dim PensiBool As Boolean = False
        Dim drAsiguratB1 As DataRow
        ' Null day counts are written back to the caller's row as 0 so that the CInt calls below
        ' do not throw.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If
        'numarul de ore standard
        Dim oreStd As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        'OreRealizare
        Dim OreRealizate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim oreSupL As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim oreSupN As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        ' Overtime is removed so that only normal hours count. For example, 176 realized minus 8
        ' and 4 overtime hours gives 164.
        OreRealizate = OreRealizate - oreSupL - oreSupN
        'Concediu de odihna
        Dim CO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        'sănătate;
        Dim CM As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        '0222 accident de munca
        Dim Accident As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        'învoire  refacuta
        Dim invoireReface As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        'suspendare contract de munca moartea sotului/sotiei
        Dim oreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        'suspendare contract de munca moartea copilului
        Dim orelsc As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        'suma ore
        Dim sumaOre As Integer = OreRealizate + CM + CO
        ' These totals carry across the section calls for one employee and are read by
        ' Secţiunea_Asigurat_B4. Resetting them here means anything added before this call is
        ' lost.
        Me.bazaSomajB4_3 = 0
        Me.bazaCassB4_5 = 0
        Me.bazaCasB4_7 = 0
        Me.bazaCASB4_21 = 0
        Me.bazaCASB4_22 = 0
        Me.bazaCASB4_23 = 0
        Me.CASB4_25 = 0
        Me.CASB4_26 = 0
        Me.CASB4_27 = 0
        Me.B4_2 = 0
        ' A main row is written when there are sick days, or when hours and income are both
        ' positive, or when both are zero. An employee with hours but no income, or income but no
        ' hours, and no sick days gets no main row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso sumaOre > 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso sumaOre = 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB1 = drD112New
            'cod Tip Asigurat
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                ' This flag takes precedence over VenitFaraTaxe when choosing the type code.
                drD112New("B1_1") = 25    'Asigurati scutiti plata asiguratoriei in baza HG 84/2019
            Else
                If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("B1_1") = 52    'asigurat fara salariu dar cu scutire asigurati asimilati constructii
                Else
                    ' This takes the second space-separated token of the type code. A value
                    ' without a space throws IndexOutOfRangeException.
                    drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If
            End If

            'Salariul
            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")

            'Pensionar
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                ' PensiBool is True only for non-pensioners, and only then is a B1_10 base written
                ' and added to B4_3.
                PensiBool = False
            Else
                drD112New("B1_2") = 0
                PensiBool = True
            End If
            'Norma de lucru
            Dim normalucru = CInt(drCSP("CalculStatPlata_NormaOre"))
            ' A norm of 8 hours is written as "N". Any other norm is written as "P" plus the
            ' hours, for example 6 gives "P6".
            If normalucru = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If

            'Luna stat
            drD112New("B1_4") = 8   'In perioada de raportare plata salariului se face după încheierea lunii
            'Baza de carculul CAS
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            'Ore lucrate
            drD112New("B1_6") = sumaOre
            'Număr de zile lucrătoare
            drD112New("B1_7") = Accident + invoireReface + oreSTC
            'Norma întreagă de muncă
            drD112New("B1_8") = 0
            'Indemnizaţie plătită de angajaţi
            drD112New("B1_9") = 0
            'Baza de calcul pentru CAS
            If PensiBool = True Then    'altul decat pensionar
                ' A non-pensioner with no hours gets a zero base and adds nothing to B4_3.
                If sumaOre = 0 Then
                    drD112New("B1_10") = 0
                Else
                    drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
                    bazaSomajB4_3 += drD112New("B1_10")
                End If
            Else
                drD112New("B1_10") = 0
            End If

            'equivalent ore lucrate
            drD112New("B1_15") = CInt(OreRealizate / CInt(drCSP("CalculStatPlata_NormaOre")))
            'baza ore suplimentare in 
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0
            'asigurat_Id
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        PensiBool = False
        ' With no previous record, no STC row is written. The pensioner flag and the norm still
        ' come from the current record.
        If Not drCSPant Is Nothing Then
            If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then 'concediul de odihna in regim de urgenta
                PensiBool = False
                drD112New = dsD112.Tables("asiguratB1").NewRow
                ist.setDataRowNonNull(drD112New)
                drAsiguratB1 = drD112New
                'cod Tip Asigurat
                drD112New("B1_1") = 32    'Soţ/soţie care îngrijeşte copilul bolnav pe perioada efectuării concediilor plătite pentru îngrijirea copilului bolnav,  medicul de familie pentru pacientul în vârstă de până la 3 ani care suferă de afecțiune cronică asimptomatică sau medicul generalist/specialist şi/sau psihologul pentru pacientul cu dizabilităţi sau cu boli neevolutive/degenerative pentru situaţia în care constată că starea pacientului necesită îngrijirea acestuia la domiciliu, în perioada vizitelor la domiciliu, pentru îngrijirea pacientului respectiv

                'Pensionar
                If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                    drD112New("B1_2") = 1
                    PensiBool = False
                Else
                    drD112New("B1_2") = 0
                    PensiBool = True
                End If
                'Norma de lucru
                Dim normalucru = CInt(drCSP("CalculStatPlata_NormaOre"))
                If normalucru = 8 Then
                    drD112New("B1_3") = "N"
                Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
                End If

                'Luna stat
                drD112New("B1_4") = 8   'In perioada de raportare plata salariului se face după încheierea lunii
                'Baza de carculul CAS
                drD112New("B1_5") = 0
                'Ore lucrate
                drD112New("B1_6") = 0
                'Număr de zile lucrătoare
                drD112New("B1_7") = 0
                'Norma întreagă de muncă
                drD112New("B1_8") = 0
                'Indemnizaţie plătită de angajaţi
                drD112New("B1_9") = 0
                'Baza de calcul pentru CAS
                If PensiBool = True Then    'altul decat pensionar
                    ' VenitSTC counts in both B1_10 (non-pensioners only) and B1_17, so it reaches
                    ' B4_3 as well as B4_5.
                    drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                    bazaSomajB4_3 += drD112New("B1_10")
                Else
                    drD112New("B1_10") = 0
                End If
                'Baza de calcul pentru CAS
                drD112New("B1_15") = 0
                drD112New("B1_16") = 0
                drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaCassB4_5 += drD112New("B1_17")
                'asigurat_Id
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratB1").Rows.Add(drD112New)
            End If
        End If
        PensiBool = False

        'concendiu medical refacut
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            PensiBool = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB1 = drD112New
            ' The type code depends on the statement date: 31 before the cutoff and 39 from it on.
            If DataStat < #10/1/2020# Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= #10/1/2020# Then
                drD112New("B1_1") = 39   'Persoane care beneficiază de concediu plătit pentru incapacitate temporară de muncă   , cod in vigoare de la 01.10.2020
            End If
            'Pensionar
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                PensiBool = False
            Else
                drD112New("B1_2") = 0
                PensiBool = True
            End If
            'Norma de lucru
            Dim normaLucru = CInt(drCSP("CalculStatPlata_NormaOre"))
            If normaLucru = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If

            'Luna stat
            drD112New("B1_4") = 8   'In perioada de raportare plata salariului se face după încheierea lunii
            'Baza de carculul CAS
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            'Ore lucrate
            drD112New("B1_6") = 0
            'Număr de zile lucrătoare
            drD112New("B1_7") = orelsc
            'Norma întreagă de muncă
            drD112New("B1_8") = orelsc
            'Indemnizaţie plătită de angajaţi
            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            ' The LSC day count is summed here and reported as B4_2.
            B4_2 += drD112New("B1_9")
            'Baza de calcul pentru CAS
            If PensiBool = True Then    'altul decat pensionar
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            'Baza de calcul pentru CAS
            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

            'daca codul asiguratului e 39
            'baza CAS angajator
            'vine din baza CAS se adauga peste venit baza CASS
            'CASS asigurat
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            ' VenitLSC is counted in B1_5, B1_10, B1_16 and B1_17 of this row.
            bazaCassB4_5 += drD112New("B1_17")
            'asigurat_Id
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' This adds B2_5 to the B4_5 total, so it must run after Secţiunea_Asigurat_B1 has reset that
    ''' total.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB2 = drD112New
        drD112New("B2_1") = DBNull.Value
        Dim OreRealizate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim oreSupL As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim oreSupN As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        OreRealizate = OreRealizate - oreSupL - oreSupN
        ' This gives days worked plus rest-leave days. For example, 160 / 8 + 2 = 22.
        drD112New("B2_2") = CInt(OreRealizate / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value
        ' With no days, B2_5 stays null and nothing is added to B4_5.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            bazaCassB4_5 += drD112New("B2_5")
        End If
        drD112New("B2_6") = DBNull.Value
        drD112New("B2_7") = DBNull.Value
        drD112New("B2_5P") = 0
        drD112New("B2_6P") = DBNull.Value
        drD112New("B2_7P") = DBNull.Value
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then 'asigurat fara salariu dar cu scutire asigurati asimilati constructii
            drD112New("B2_5S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
            ' The C column is the declared base plus the exempt amount. For example, 2000 + 200 =
            ' 2200.
            drD112New("B2_5C") = If(IsDBNull(drD112New("B2_5")), 0, CInt(drD112New("B2_5"))) + CInt(drD112New("B2_5S"))
            drD112New("B2_6S") = 0
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0
            drD112New("B2_7C") = 0
        Else
            drD112New("B2_5S") = 0
            drD112New("B2_5C") = 0
            drD112New("B2_6S") = 0
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0
            drD112New("B2_7C") = 0
        End If
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Sick days are written to both B3_1 and B3_6.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB3 = drD112New

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B3_7S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
            drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")
        Else
            drD112New("B3_7S") = 0
            drD112New("B3_7C") = 0
        End If
        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub

    Private Sub Secţiunea_Asigurat_B4(drCSP As DataRow, drCSPant As DataRow)
        'Asigurati Romani

        Dim numeAsiguratComplet As String = CStr(drCSP("CalculStatPlata_Denumire"))
        'Secţiunea III - asigurat persoana fizica - Beneficiarul veniturilor [pag 3]
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New

        Dim OreRealizate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim oreSupL As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim oreSupN As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        OreRealizate = OreRealizate - oreSupL - oreSupN
        ' This is the same days figure as B2_2 but without rounding. It drives the proration
        ' below.
        drD112New("B4_1") = OreRealizate / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        drD112New("B4_2") = Me.B4_2
        drD112New("B4_3") = Me.bazaSomajB4_3 'aici doar se aduna B1_10
        drD112New("B4_5") = Me.bazaCassB4_5
        Dim bazacassComplA As Integer = 0
        Dim vSCandSCASSP As Integer = 0
        Dim vcandSCASSP As Integer = 0

        ' Without a previous record, the STC amounts stay 0.
        If Not drCSPant Is Nothing Then
            bazacassComplA = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            vSCandSCASSP = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            vcandSCASSP = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        End If

        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + bazacassComplA
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + Me.bazaCasB4_7
        drD112New("B4_17") = vSCandSCASSP 'stc
        ' VenitLSC goes into B4_18 only for statement dates before the cutoff. From then on it is
        ' handled through B4_23 instead.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < #10/1/2020# Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))   'se retin sumele din CM pentru perioada 22-28 nov pentru baza CAS. Pana la ordinul 282 se retineau si pentru CASS, dar acum nu mai
        Else
            drD112New("B4_18") = 0
        End If
        ' For example, 4000 - 0 - 500 = 3500 when only a code-39 base of 500 was recorded.
        drD112New("B4_29") = drD112New("B4_7") - Me.bazaCASB4_21 - Me.bazaCASB4_23
        drD112New("B4_21") = Me.bazaCASB4_21
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))
        drD112New("B4_19") = vcandSCASSP


        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0  'cand e 0 nu trb afisat cu 0
        End If
        ' The own contribution here excludes the amounts tracked in CASB4_25 and CASB4_27.
        drD112New("B4_30") = drD112New("B4_8") - Me.CASB4_25 - Me.CASB4_27
        drD112New("B4_25") = CASB4_25
        ' When Constructii is True, the P columns are not computed here.
        If Constructii = False Then
            ' This is the minimum base prorated by worked days. For example, (3000 - 200) * 11 /
            ' 22 = 1400. B4_1 goes through CInt before the multiply, so half-days round first.
            Dim SalMinProp As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)

            'IF(AND(J9>0, J9<$P$5), I9*$Q$5/22, J9)
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then 'asigurat fara salariu dar cu scutire asigurati asimilati constructii
                SalMinProp = ist.RotRON(((iscom.pSalMin) * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare))
            End If

            'IF(J9<$S$5, I9*$S$5/22, J9)
            If drD112New("B4_7") < SalMinProp Then
                drD112New("B4_7P") = SalMinProp
            Else
                drD112New("B4_7P") = 0
            End If
            drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            If drD112New("B4_5") < SalMinProp Then
                drD112New("B4_5P") = SalMinProp
            Else
                drD112New("B4_5P") = 0
            End If
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        End If

        ' The D columns are filled only when a minimum-based contribution was computed. Otherwise
        ' they are 0.
        If drD112New("B4_8P") > 0 Then
            drD112New("B4_8D") = ist.RotRON(drD112New("B4_8P") - drD112New("B4_8") + (drAsiguratB3("B3_7") * iscom.paCAS / 100))

        Else
            drD112New("B4_8D") = 0
        End If
        If drD112New("B4_6P") > 0 Then
            ' This is the extra CASS owed on the minimum base. For example, 1400 * 10 / 100 = 140
            ' owed, minus 100 withheld, gives 40.
            drD112New("B4_6D") = drD112New("B4_6P") - drD112New("B4_6")

        Else
            drD112New("B4_6D") = 0
        End If
        'Baza de calcul a contributiei individuale de asigurari sociale
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then 'asigurat fara salariu dar cu scutire asigurati asimilati constructii
            ' This reads the rows last stored by Secţiunea_Asigurat_B2 and Secţiunea_Asigurat_B3.
            ' Those methods must already have run for this employee, or the values belong to
            ' another employee or are Nothing.
            drD112New("B4_7S") = drAsiguratB2("B2_5S") + drAsiguratB2("B2_6S") + drAsiguratB2("B2_7S") + drAsiguratB3("B3_7S")
            drD112New("B4_7C") = drAsiguratB2("B2_5C") + drAsiguratB2("B2_6C") + drAsiguratB2("B2_7C") + drAsiguratB3("B3_7C")
        Else
            drD112New("B4_7S") = 0
            drD112New("B4_7C") = 0
        End If

        ' This total adds VenitLSC on top of the B1_5 amounts.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub

End Class
