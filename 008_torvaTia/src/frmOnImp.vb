''' <summary>
''' Builds a field-mapping form from two column-name lists. Each destination column gets a row with
''' "u" and "d" radio buttons, and each source column gets a row with a checkbox. The constructor
''' fetches both lists, Load lays out the rows, and the check handlers add text to lblString as the
''' user clicks. For example, choosing "u" for Pret and then ticking Cost gives "uPret=Cost;". Each
''' choice disables its row until FieldRefresh re-enables every row, unchecks everything and empties
''' the string.
''' </summary>
Public Class frmOnImp
    Dim lstDest As New List(Of String)
    Dim lstSursa As New List(Of String)
    Sub New(ByVal idDestinatie As Integer, ByVal idSursa As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Both lists come from isInterog.ispColumnNames, one for each id. They must be filled here
        ' because Load reads them to create the rows.
        Dim intrDest As New isInterog(idDestinatie)
        Me.lstDest = intrDest.ispColumnNames
        Dim intrSursa As New isInterog(idSursa)
        Me.lstSursa = intrSursa.ispColumnNames
    End Sub

    ''' <summary>
    ''' The two radio buttons share one panel, so WinForms makes them mutually exclusive only within
    ''' this row. Every control takes the column name as its Name, and the handlers use that name to
    ''' find the row.
    ''' </summary>
    Sub AddDest(ByVal numeCamp As String, ByVal X As Integer, ByVal Y As Integer)
        panDest = New Panel
        rbtU = New RadioButton
        rbtD = New RadioButton
        lblDest = New Label
        ' panDest
        panDest.Controls.Add(lblDest)
        panDest.Controls.Add(rbtD)
        panDest.Controls.Add(rbtU)
        panDest.Location = New System.Drawing.Point(X, Y)
        panDest.Name = numeCamp
        panDest.Size = New System.Drawing.Size(361, 17)
        panDest.TabIndex = 0
        ' rbtU
        rbtU.AutoSize = True
        rbtU.Location = New System.Drawing.Point(0, 0)
        rbtU.Name = numeCamp
        rbtU.Size = New System.Drawing.Size(31, 17)
        rbtU.TabIndex = 1
        rbtU.TabStop = False
        rbtU.Text = "u"
        rbtU.UseVisualStyleBackColor = True
        ' rbtD
        rbtD.AutoSize = True
        rbtD.Location = New System.Drawing.Point(30, 0)
        rbtD.Name = numeCamp
        rbtD.Size = New System.Drawing.Size(31, 17)
        rbtD.TabIndex = 2
        rbtD.TabStop = False
        rbtD.Text = "d"
        rbtD.UseVisualStyleBackColor = True
        ' lblDest
        lblDest.AutoSize = True
        lblDest.Location = New System.Drawing.Point(78, 3)
        lblDest.Name = numeCamp
        lblDest.Size = New System.Drawing.Size(39, 13)
        lblDest.TabIndex = 3
        lblDest.Text = numeCamp
        Me.Controls.Add(panDest)
        ' Handlers are attached after setup, so nothing fires while the controls are being
        ' configured. The handlers work from sender because these fields end up pointing only at
        ' the newest row.
        AddHandler rbtD.CheckedChanged, AddressOf rbtD_CheckedChanged
        AddHandler rbtU.CheckedChanged, AddressOf rbtU_CheckedChanged
    End Sub

    ''' <summary>
    ''' Source rows mirror destination rows. The checkbox handler finds its row through Parent
    ''' rather than by name.
    ''' </summary>
    Sub addSursa(ByVal numeCamp As String, ByVal X As Integer, ByVal Y As Integer)

        panSursa = New Panel
        lblSursa = New Label
        ckbSursa = New CheckBox
        ' panSursa
        panSursa.Controls.Add(ckbSursa)
        panSursa.Controls.Add(lblSursa)
        panSursa.Location = New System.Drawing.Point(X, Y)
        panSursa.Name = numeCamp
        panSursa.Size = New System.Drawing.Size(361, 17)
        panSursa.TabIndex = 4
        ' lblSursa
        lblSursa.AutoSize = True
        lblSursa.Location = New System.Drawing.Point(25, 0)
        lblSursa.Name = numeCamp
        lblSursa.Size = New System.Drawing.Size(39, 13)
        lblSursa.TabIndex = 3
        lblSursa.Text = numeCamp
        ' ckbSursa
        ckbSursa.AutoSize = True
        ckbSursa.Location = New System.Drawing.Point(0, 0)
        ckbSursa.Name = numeCamp
        ckbSursa.Size = New System.Drawing.Size(15, 14)
        ckbSursa.TabIndex = 4
        ckbSursa.UseVisualStyleBackColor = True
        Me.Controls.Add(panSursa)
        AddHandler ckbSursa.CheckedChanged, AddressOf ckbSursa_CheckedChanged
    End Sub

    Private Sub frmSetStringImput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs before any rows are added, so it hides only the panels already on the form.
        For Each panel As Panel In Me.Controls.OfType(Of Panel)()
            panel.Visible = False
        Next
        Dim cX As Integer = 0
        Dim cY As Integer = 20
        ' cY grows before each row, so the first row sits at Y=40 and rows are 20 apart. Panels
        ' are 17 high, which leaves a 3-pixel gap. Source rows follow the same spacing at X=400.
        For Each nc As String In lstDest
            cY += 20
            AddDest(nc, cX, cY)
        Next
        cX = 400
        cY = 20
        For Each ns As String In lstSursa
            cY += 20
            addSursa(ns, cX, cY)
        Next
        FieldRefresh()
    End Sub

    Private Sub rbtD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            ' Appends "d", the column name and "=", for example "dPret=". A later source tick
            ' completes the pair.
            lblString.Text += "d" & rbt.Name & "="
        End If
        If Not rbt.Checked Then Exit Sub
        ' The match is by Name and stops at the first hit. Destination panels are added before
        ' source panels, so a source row with the same name comes later and is not the one
        ' disabled.
        For Each pn As Panel In Me.Controls.OfType(Of Panel)()
            If pn.Name = rbt.Name Then
                pn.Enabled = False
                Exit Sub
            End If
        Next
    End Sub

    Private Sub rbtU_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rbt As RadioButton = sender
        If rbt.Checked Then
            ' Same as the "d" handler but with the "u" prefix, for example "uPret=".
            lblString.Text += "u" & rbt.Name & "="
        End If
        If Not rbt.Checked Then Exit Sub
        For Each pn As Panel In Me.Controls.OfType(Of Panel)()
            If pn.Name = rbt.Name Then
                pn.Enabled = False
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ckbSursa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ckb As CheckBox = sender
        ' Unchecking adds nothing, which lets FieldRefresh clear the boxes without writing to the
        ' string.
        If Not ckb.Checked Then Exit Sub
        lblString.Text += ckb.Name & ";"
        For Each pn As Panel In Me.Controls.OfType(Of Panel)()
            If pn Is ckb.Parent Then
                pn.Enabled = False
                Exit Sub
            End If
        Next
    End Sub

    Private Sub FieldRefresh()
        ' Unchecking below raises CheckedChanged, but each handler exits when its control is
        ' unchecked, so the string stays empty.
        lblString.Text = ""
        For Each pn As Panel In Me.Controls.OfType(Of Panel)()
            pn.Enabled = True
            For Each rbt As RadioButton In pn.Controls.OfType(Of RadioButton)()
                rbt.Checked = False
            Next
            For Each ckb As CheckBox In pn.Controls.OfType(Of CheckBox)()
                ckb.Checked = False
            Next
        Next
    End Sub
    Private Sub btnRefresh_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        FieldRefresh()
    End Sub
End Class
