Option Explicit On

Imports System.Data.SqlClient

Public Class transaction
    Dim cnn As New SqlConnection(appShared.ISS.GetCnnStringCALLARO)
    Private Sub PerformTransaction() ' Start a local transaction.
        Dim cmd1 As New SqlCommand( _
            "INSERT INTO Students(Age, Name) VALUES(37,'Morgan')", cnn)
        Dim cmd2 As New SqlCommand( _
            "INSERT INTO Courses(CourseName, Duration) VALUES ('Programming', '1 Year')", cnn)
        Dim trans As SqlTransaction

        Try
        ' Open connection.
        cnn.Open()

        ' Start transaction 
        trans = cnn.BeginTransaction()

        ' Enlist the commands in the current transaction.
        cmd1.Transaction = trans
        ' A connection with a pending local transaction rejects any command whose Transaction is
        ' not set, so both commands must be enlisted.
        cmd2.Transaction = trans

        'Execute the command 1.
        cmd1.ExecuteNonQuery()

        'Execute the command 2.
        cmd2.ExecuteNonQuery()

        ' Commit SQL transaction based on user input-
        Select Case MessageBox.Show("Commands have _" & vbCrLf & _
            "         already been executed." & Environment.NewLine & _
            "Proceed with transaction?", "Performing Transaction", _
            MessageBoxButtons.YesNo)
            Case Windows.Forms.DialogResult.Yes
                ' Both inserts stay uncommitted, and their locks held, until the user answers the
                ' dialog.
                trans.Commit()
            Case Windows.Forms.DialogResult.No
                ' Rollback undoes both inserts together.
                trans.Rollback()
        End Select

        Finally
        'Finally, clean-up 
        cnn.Close()
        End Try

    End Sub
End Class
