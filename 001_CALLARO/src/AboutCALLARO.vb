Public NotInheritable Class AboutCALLARO

    ' This code retrieves information from the assembly that is different from
    ' the information you set on the Assembly Information page of the
    ' Application Designer.

    ' The assembly title that you set on the Application Designer typically
    ' displays as the app icon tip in the Windows Explorer and also as the
    ' name of the app's executable debugging process in the Task Manager. 
    ' Therefore, you want the information that users see to be professional.
    ' You may need to develop explicit names for the different processes in
    ' your application.

    Private Sub AboutCALLARO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the form text.
        Dim s As String
        ' VB string comparison treats Nothing as "", so a missing title also uses the
        ' assembly-name fallback.
        If My.Application.Info.Title <> "" Then
            s = My.Application.Info.Title
        Else
            s = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Despre {0}", s)

        ' Initializes all labels to the appropriate information.
        prod.Text = My.Application.Info.ProductName
        vers.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        copyright.Text = My.Application.Info.Copyright
        comp.Text = My.Application.Info.CompanyName
        licență.Text = appShared.ISS.INFO.mesajLicenta

    End Sub

    Private Sub updatelic_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles updatelic.LinkClicked
        Dim frmext As New torvaTia.frmUpdateLic
        ' Modal, so this window waits until the dialog closes. The licence label is filled only on
        ' Load, so it keeps the old message until this window is reopened.
        frmext.ShowDialog()
    End Sub

    Private Sub licență_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles licență.Click

    End Sub
End Class
