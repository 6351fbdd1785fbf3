' Upgrades a SQL Server database from version vDB to version vApp by running numbered script
' files, after taking a backup. The OK button backs up first; only then does updateDB open the
' shared connection cnn, start the single transaction tran, run every script from vDB+1 through
' vApp, write vApp into _OpApp and commit. Scripts below 147 go through UpdateV1, which runs one
' batch per GO line; later ones go through UpdateV2, which runs the file whole or in two parts at
' [GO_SPLIT]. Both pass their SQL through PrevineInsertDuplicat first. The flags UpSucces,
' okColose and updating tell the Closing handler which DialogResult to set and whether to ask the
' user.
Imports appShared
Imports appShared.ISS

Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class frmUpdateDB

    ''' <summary>
    ''' vDB is the version the database is at and vApp the target; updateDB runs every script from
    ''' vDB+1 through vApp, so if vDB &gt;= vApp no script runs but FinalizeVersion still writes
    ''' vApp.
    ''' </summary>
    Dim vDB, vApp As Integer
    Dim ist As New IST_PUB.Utile
    Private pathCALLARO, bakPath As String
    Dim UpSucces As Boolean = False
    Private updating As Boolean = False
    Dim okColose As Boolean = False
    ''' <summary>
    ''' Built from the connection string when the form is created; updateDB opens it, and every
    ''' command in UpdateV1, UpdateV2 and FinalizeVersion is bound to it together with tran.
    ''' </summary>
    Dim cnn As New SqlConnection(appShared.ISS.GetCnnStringCALLARO)
    ''' <summary>
    ''' Set by updateDB; all version scripts and the final version write enlist in it, so the whole
    ''' upgrade commits or rolls back as one unit.
    ''' </summary>
    Dim tran As SqlTransaction
    ''' <summary>
    ''' parametrul vDB reprezinta versiunea bazei de date dupa care se va face update-ul
    ''' parametrul vApp reprezinta versiunea programului in baza careia se va face update-ul
    ''' </summary>
    Public Sub New(ByVal vDB As Integer, ByVal vApp As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.vDB = vDB
        Me.vApp = vApp

    End Sub
    ''' <summary>
    ''' Example: vDB = 145, vApp = 148 runs script 146 through UpdateV1, scripts 147 and 148 through
    ''' UpdateV2, then FinalizeVersion, then commits; a failure in 148 also undoes 146 and 147.
    ''' </summary>
    Private Function updateDB() As Boolean

        Dim sql As String = txtMesaj.Text
        Dim sr As StreamReader = Nothing

        If cnn.State = ConnectionState.Closed Then
            cnn.Open()
        End If

        tran = cnn.BeginTransaction()

        Me.Cursor = Cursors.WaitCursor

        Try

            For v As Integer = vDB + 1 To vApp
                lblEtapa.Text = v
                ' Scripts numbered below 147 use the GO-per-line format; 147 and later use the
                ' whole-file format read by UpdateV2.
                If v < 147 Then
                    If Not UpdateV1(v) Then
                        tran.Rollback()
                        cnn.Close()
                        Return False
                    End If

                Else 'case v >= 147
                    If Not UpdateV2(v) Then
                        tran.Rollback()
                        cnn.Close()
                        Return False
                    End If

                End If
            Next

            FinalizeVersion()

            tran.Commit()
            cnn.Close()


        Catch ee As Exception
            tran.Rollback()
            ist.msgErrEx(ee)
            If sr IsNot Nothing Then sr.Close()
            cnn.Close()
            Me.Cursor = Cursors.Default
            Return False
        End Try

        Me.Cursor = Cursors.Default
        Return True

    End Function

    ''' <summary>
    ''' Reads the script twice: the first pass only counts GO lines to size the progress bar, the
    ''' second gathers lines into a batch and handles it whenever a GO line arrives.
    ''' </summary>
    Private Function UpdateV1(ByVal v As Integer) As Boolean
        Dim cmdText As Boolean = False
        Dim sql As String
        Dim sqlCmd As String = ""
        Dim nrGo As Integer = 0
        Dim cmd As New SqlCommand("", cnn, tran)
        Dim sr As StreamReader = Nothing
        ' A missing file throws here, outside the Try below, so the exception reaches updateDB's
        ' Catch, which rolls back the whole transaction.
        sr = New StreamReader(Application.StartupPath & "\Referinte\Versions\" & v & ".isvrs")

        'Calculam numarul de instructiuni pentru a face setarile la ProgressBar
        nrGo = 0
        While sr.Peek <> -1
            sql = sr.ReadLine
            ' Like without wildcards matches only a line that is exactly GO, so a GO with spaces
            ' or other text on the line is not counted as a separator.
            If sql Like "GO" Then
                nrGo += 1
            End If
        End While

        'Setam ProgressBar-ul la valorile curente
        prbUpdate.Value = 0
        prbUpdate.Maximum = nrGo


        'Reluam citirea fisierului si executia lui
        sr.Close()
        sr = New StreamReader(Application.StartupPath & "\Referinte\Versions\" & v & ".isvrs")
        sqlCmd = ""
        While sr.Peek <> -1
            sql = sr.ReadLine
            If Not sql Like "GO" Then
                ' Every line is added with a leading CRLF, so a batch always begins with two
                ' line-break characters; that is why the PRINT check below looks at Mid(sqlCmd, 3,
                ' 5). Lines after the last GO line are never run.
                sqlCmd &= vbCrLf & sql
            Else
                Try
                    prbUpdate.Increment(1)
                    Dim sqlMessage As String = sqlCmd.Replace(vbCrLf, "")

                    If sqlCmd.Contains("PRINT") Then
                        txtMesajDetalii.Text = sqlMessage.Replace("PRINT", "")
                    End If


                    sqlMessage = sqlMessage.Replace("PRINT", "").Replace("N'", "")

                    Me.Refresh()


                    ' A batch starting with PRINT is only shown, never executed; an empty one, such as
                    ' the one between two GO lines, is skipped.
                    If sqlCmd.Trim = "" OrElse Mid(sqlCmd, 3, 5) = "PRINT" Then
                        sqlCmd = ""

                    ElseIf Mid(sqlCmd.Trim, 1, 4) = "Call" Then


                        ist.CallMet(Me, sqlCmd.Replace("Call", "").Trim)
                        sqlCmd = ""

                    Else

                        If Not cmdText Then cmdText = sqlCmd.Contains("[dbo].[xAfAnA]")
                        If cnn.State = ConnectionState.Closed Then cnn.Open()

                        ' Prepends DELETE statements for the ids this batch inserts, so rerunning
                        ' an INSERT does not duplicate rows.
                        PrevineInsertDuplicat(sqlCmd)
                        cmd.CommandText = sqlCmd
                        Dim intRecord As Integer = cmd.ExecuteNonQuery
                        sqlCmd = ""
                    End If

                Catch ex As Exception
                    ' The error is logged at the top of the detail box and False is returned;
                    ' updateDB then rolls back and closes the connection.
                    Dim mesaj As String = "Actualizarea la versiunea " & v & " a eșuat !!!" & vbCrLf & ex.Message
                    txtDesfasurareUpdate.Text = mesaj & vbCrLf & txtDesfasurareUpdate.Text
                    MsgBox(mesaj)
                    prbUpdate.Value = 0
                    sr.Close()
                    Me.Cursor = Cursors.Default
                    Return False
                End Try
            End If
        End While
        txtDesfasurareUpdate.Text = "Actualizarea la versiunea " & v & " a fost  finalizată cu succes!!!" & vbCrLf & vbCrLf & txtDesfasurareUpdate.Text
        sr.Close()
        Return True
    End Function
    ''' <summary>
    ''' Example: a file reading "A[GO_SPLIT]B" gives ind = 1, sqlCmd1 = "A" and sqlCmd2 starting at
    ''' 1 + 10 (the marker is 10 characters), length 12 - 1 - 10 = 1, so "B". A marker at index 0 is
    ''' not &gt; 0, so the text, marker included, is sent as one command.
    ''' </summary>
    Private Function UpdateV2(ByVal v As Integer) As Boolean
        Dim sqlCmd As String = ""

        Dim sr As StreamReader = Nothing
        Dim cmd As New SqlCommand("", cnn, tran)

        Try
            sr = New StreamReader(Application.StartupPath & "\Referinte\Versions\" & v & ".isvrs")
            sqlCmd = sr.ReadToEnd
            ' Runs before the split, so the DELETEs it adds land after the marker and run in the
            ' second command.
            PrevineInsertDuplicat(sqlCmd)

            Dim ind As Integer = sqlCmd.IndexOf("[GO_SPLIT]")
            If ind > 0 Then
                Dim sqlCmd1 As String = sqlCmd.Substring(0, ind)
                Dim sqlCmd2 As String = sqlCmd.Substring(ind + 10, sqlCmd.Length - sqlCmd1.Length - 10)

                cmd.CommandText = sqlCmd1
                cmd.ExecuteNonQuery()
                cmd.CommandText = sqlCmd2
                cmd.ExecuteNonQuery()

            Else
                cmd.CommandText = sqlCmd
                cmd.ExecuteNonQuery()
            End If

        Catch ex As Exception
            Dim mesaj As String = "Actualizarea la versiunea " & v & " a eșuat !!!" & vbCrLf & ex.Message
            txtDesfasurareUpdate.Text = mesaj & vbCrLf & txtDesfasurareUpdate.Text
            ist.msgErrEx(mesaj, ex)
            prbUpdate.Value = 0
            If sr IsNot Nothing Then sr.Close()
            Me.Cursor = Cursors.Default
            Return False
        End Try


        txtDesfasurareUpdate.Text = "Actualizarea la versiunea " & v & " a fost  finalizată cu succes!!!" & vbCrLf & vbCrLf & txtDesfasurareUpdate.Text
        sr.Close()
        Return True

    End Function


    ''' <summary>
    ''' Previne inserarile duplicate prin stergerea ins inainte de inserare
    ''' Validari : Delete se face dupa Id ; Id principala este prima coloana in INSERT INTO;  
    ''' </summary>
    Private Sub PrevineInsertDuplicat(ByRef sql As String)
        Dim sDelete As String = ""
        Dim insert As String = "INSERT INTO"

        Dim ind As Integer
        Dim res As Integer

        For Each s As String In sql.Split(vbCrLf)
            If s.Length >= 10 AndAlso s.IndexOf(insert) <> -1 Then
                Try
                    If s.Substring(1, 11) = insert Then
                        Dim Table As String = ""
                        Dim Id As String = ""

                        res = 1
                        s = s.Replace(" ", "")
                        ind = s.IndexOf("VALUES(")
                        Id = s.ToUpper.Substring(ind, s.Length - ind)
                        Id = Id.Split(",")(0)
                        Id = Id.Replace("N'", "").Replace("'", "").Replace("VALUES(", "")

                        Table = s.ToUpper.Replace("INSERTINTO", "").Split(",")(0)
                        Table = Table.Replace("[DBO].", "").Replace(vbLf, "").Replace("[", "").Replace("]", "")
                        Table = Table.Split("(")(0)

                        If IsNumeric(Id) Then
                            sDelete &= vbCrLf & "delete from " & Table & " where Id = " & Id
                        Else
                            sDelete &= vbCrLf & "delete from " & Table & " where Id = '" & Id & "'"
                        End If

                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Next

        ' With a marker, the DELETEs go right after [GO_SPLIT] and the marker is kept once, so the
        ' deletes run just before the second part's inserts; otherwise they go in front of the
        ' whole script. No INSERT lines leaves sDelete empty and only adds a CRLF.
        Dim ind1 As Integer = sql.IndexOf("[GO_SPLIT]")
        If ind1 > -1 Then
            Dim sqlDelInsert1 As String = sql.Substring(0, ind1)
            Dim sqlDelInsert2 As String = sql.Substring(ind1, sql.Length - ind1)
            sql = sqlDelInsert1 & "[GO_SPLIT]" & vbCrLf & sDelete & vbCrLf & sqlDelInsert2.Replace("[GO_SPLIT]", "")
        Else
            sql = sDelete & vbCrLf & sql
        End If

        res = 3
    End Sub

    ''' <summary>
    ''' Setarea versiunii programului in baza de date
    ''' </summary>
    Friend Function FinalizeVersion() As Boolean
        Dim cmd As New SqlCommand("UPDATE _OpApp SET Valoare = " & vApp.ToString & " WHERE id =0", cnn, tran)
        ISS.VersBuild = vApp.ToString
        Try
            cmd.ExecuteNonQuery()
        Catch ee As Exception
            MsgBox(ee.ToString)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs before updateDB begins the transaction; colons in the date-time are replaced with dots
    ''' so the file name is valid on Windows, and bakPath keeps the full path.
    ''' </summary>
    Private Function DoBackUpDB() As Boolean
        Dim cmdText As String = ""
        Dim pathBackupDB As String = ""

        Me.Cursor = Cursors.WaitCursor

        Try
            cmdText = ISS.DataBaseName & "_" & ist.GetDateForSQL(Now(), IST_PUB.Utile._ReturnDateTime.DataOra).Replace(":", ".") & ".bak"
            bakPath = ISS.FolderGarneTo_Date & "\SQL_CALLARO\Backup\" & cmdText

        Catch ee As Exception
            Me.Cursor = Cursors.Default
            Return False
        End Try

        ' The database name has ] doubled and the path and name have ' doubled so they stay inside
        ' their brackets and quotes; INIT overwrites any backup sets already in that file.
        cmdText = "BACKUP DATABASE [" & Replace(ISS.DataBaseName, "]", "]]") & "] TO  DISK = N'" & Replace(bakPath, "'", "''") & _
        "' WITH NOFORMAT, INIT, NAME = N'" & Replace(cmdText, "'", "''") & "', " & _
        "SKIP, NOREWIND, NOUNLOAD,  STATS = 33"

        If Not ist.ExecuteNQ(cmdText, cnn) Then
            Me.Cursor = Cursors.Default
            Return False
        Else
            Me.Cursor = Cursors.Default
            Return True
        End If

    End Function


    ''' <summary>
    ''' For each employee with exactly one contract of clause type 61, that contract's DataIni is
    ''' set to the hire date; every employee's birth date is set from GetDataFromCNP on their CNP,
    ''' and every company row gets DatoreazaRiscAcc = True.
    ''' </summary>
    Public Sub Update107()

        '1.Actualizarea datei contractelor din modulul Salarizare
        '2.Actualizarea câmpului AngajatorRiscAcc in tabela Societati
        Dim dtST As DataTable = ist.GetFilledTable("Salariat", "")

        For Each dr3 As DataRow In dtST.Rows
            Dim id As Integer = dr3("Id")
            Dim dtCont As New DataTable("ContractM")
            Dim str As String = "IdTipClauzaCM = 61 And IdSalariat=" & id

            ist.FillTable(dtCont, str, True)
            dtCont.Select("", "DataIni DESC")

            If dtCont.Rows.Count = 1 Then
                dtCont.Rows(0)("DataIni") = dr3("DataAngajarii")
            End If

            ist.UpdateDataTable(dtCont)
            dr3("dataNasterii") = ist.GetDataFromCNP(dr3("CNP"))
        Next

        ist.UpdateDataTable(dtST)

        Dim dtSoc As DataTable = ist.GetFilledTable("Societati", "")

        For Each dr As DataRow In dtSoc.Rows
            dr("DatoreazaRiscAcc") = True
        Next

        ist.UpdateDataTable(dtSoc)

    End Sub


    ''' <summary>
    ''' Counts, per row, the columns whose name starts with z and whose value is CC; example: 3 such
    ''' days with NormaOre 8 gives OreCCC = 24. Rows with no CC days keep their old OreCCC.
    ''' </summary>
    Public Sub Update120()
        '1.Actualizare OreCCC in tabela MatricePontaj, pe baza matriceiPontaj completata pana in data 110
        Dim dt As DataTable = ist.GetFilledTable("MatrixPontaj", "")

        For Each dr As DataRow In dt.Rows
            Dim nrZile As Integer = 0
            For Each dc As DataColumn In dt.Columns
                If dc.ColumnName.Substring(0, 1) = "z" AndAlso dr(dc.ColumnName) IsNot DBNull.Value AndAlso dr(dc.ColumnName) = "CC" Then
                    nrZile = nrZile + 1
                End If
            Next

            If nrZile > 0 Then
                dr("OreCCC") = nrZile * dr("NormaOre")
            End If
        Next

        ist.UpdateDataTable(dt)
    End Sub

    ''' <summary>
    ''' Like Update123 and Update124, sets a fixed value on every row of the table, with no WHERE
    ''' clause.
    ''' </summary>
    Public Sub Update121()
        ist.UpdateSQLTable("UPDATE Departamente SET Grup = 'Sediu'")
    End Sub
    Public Sub Update123()
        ist.UpdateSQLTable("UPDATE ContractM SET SporOreSupZN = 100, SporOreSupZL = 75")
    End Sub
    Public Sub Update124()
        ist.UpdateSQLTable("UPDATE StatePlata SET Constructii =0")
        ist.UpdateSQLTable("UPDATE Salariat  SET studiiSup =0")
    End Sub
    Private Sub frmUpdateDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtMesaj.Text = "Actualizăm baza de date " & [ISS].ServerName & ": " & [ISS].DataBaseName & " de la versiunea " & vDB & " la versiunea " & vApp & "." & vbCrLf & "Dacă sunteți de acord, apăsați OK, dacă nu, Cancel"
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The backup must succeed before any script runs; if it fails nothing else happens and OK
    ''' stays disabled.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        btnOK.Enabled = False 'Dezactivam butonul procesului de Ok pentru a evita dublarea executiei

        If DoBackUpDB() Then
            ' Tells the Closing handler an update is in progress, so closing asks before
            ' interrupting it.
            updating = True

            If updateDB() Then
                updating = False
                UpSucces = True
                txtMesaj.Text = "Actualizarea bazei de date finalizată cu succes!" & vbCrLf _
                & "Versiunea bazei de date = " & vApp
                btnCancel.Text = "Finalizare"

            Else
                txtMesaj.ForeColor = Color.Red
                txtMesaj.Text = vbCrLf & "Actualizarea bazei de date a eșuat cu succes, luați legătura cu personalul tehnic"
                txtDesfasurareUpdate.Text = "Actualizarea bazei de date a eșuat cu succes!" & vbCrLf & vbCrLf & txtDesfasurareUpdate.Text
                Me.Refresh()
                Me.Refresh()
                Me.Cursor = Cursors.Default
                updating = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the server and database names and setting okColose makes the Closing handler skip
    ''' its prompt, show the restart message and return Cancel.
    ''' </summary>
    Private Sub btnSetSQLConnect_Click(sender As Object, e As EventArgs) Handles btnSetSQLConnect.Click
        If MsgBox("Doriți să vă conectați la altă bază de date?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ISS.ServerName = ""
            ISS.DataBaseName = ""
            okColose = True

            Me.Close()
        End If
    End Sub


    Private Sub btnDetalii_Click(sender As Object, e As EventArgs) Handles btnDetalii.Click
        ' Toggles between 200 and 500 pixels; any other height goes to 200.
        If Me.Height = 200 Then
            Me.Height = 500
        Else
            Me.Height = 200
        End If
    End Sub

    ''' <summary>
    ''' Checked in order: success closes with OK and no prompt, a connection change closes with
    ''' Cancel, otherwise the user is asked and answering No keeps the form open.
    ''' </summary>
    Private Sub frmUpdateDB_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If UpSucces Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Return
        End If
        If okColose Then
            MsgBox("Reporniți aplicația!", MsgBoxStyle.Information)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Return
        End If

        If updating Then
            If MsgBox("Întrerupeți procesul de actualizare?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        Else
            If MsgBox("Renunțați la actualizare acestei baze de date?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

End Class
