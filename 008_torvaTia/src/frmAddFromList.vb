''' <summary>
''' Lets the user pick a row from a list that icgLista builds from a query id and an optional where
''' clause given to the constructor. Load calls Ini, which passes both values on and attaches to
''' icgLista's grid for double-clicks. A double-click or OK copies the current row's key, its
''' DataRow and the selected rows into public fields and closes with OK for the caller to read. OK,
''' Cancel and closing are refused while icgLista reports editing or GridOnImplementare.
''' </summary>
Public Class frmAddFromList
  Private WithEvents grid As DataGridView

  ' 20140121:
  ' Renovare, cu ajutorul componetei grid 
  ' 20140204:
  ' Modificari astfel incat dialogul sa returneaza valoarea elementului selectat
  Private codInterogare As Integer
  Private strWhere As String
  Public codElementDinLista As Integer
  Public drElementDinLista As DataRow
  Public dgvSelectedRows As DataGridViewSelectedRowCollection 'nou, pu selecsia multipla
  ''' <summary>
  ''' With this constructor strWhere stays Nothing, and Ini passes it on as such.
  ''' </summary>
  Public Sub New(ByVal idInterogare As Integer)

    ' Acest apel este solicitat de Windows Form Designer.
    InitializeComponent()

    ' Adăugați codul de inițializare după InitializeComponent().
    codInterogare = idInterogare
  End Sub

  Public Sub New(ByVal idInterogare As Integer, ByVal stringWhere As String)

    ' Acest apel este solicitat de Windows Form Designer.
    InitializeComponent()

    ' Adăugați codul de inițializare după InitializeComponent().
    codInterogare = idInterogare
    strWhere = stringWhere

  End Sub

  Public Sub Ini()
    ' .....................................................................................................
    ' PURPOSE: Initializeaza obiectele grafice ale ferestrei
    ' PARAMETERS: N/A
    ' RETURNS: N/A
    ' ....................................................................................................
    grid = icgLista.Grid
    icgLista.OpenGetRow = True
    icgLista.ispWhereInterogare = strWhere
    icgLista.ispIdInterogare = codInterogare

  End Sub

  ''' <summary>
  ''' This path skips the edit check, but setting DialogResult starts closing, and
  ''' frmAddFromList_Closing still cancels it while editing.
  ''' </summary>
  Private Sub grid_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grid.MouseDoubleClick
    SetSelectedrows()
  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    If icgLista.OnEditare = True Or icgLista.GridOnImplementare = True Then
      MsgBox("Salvați sau renunțați la modificările din tabel")
    Else
      SetSelectedrows()
    End If

  End Sub

  Private Sub SetSelectedrows()
    If grid Is Nothing OrElse grid.CurrentRow Is Nothing Then Exit Sub
    ' The key column is found by the primary key name with dots turned into underscores, e.g.
    ' "t.id" becomes column "t_id"; CInt throws if the cell holds DBNull.
    codElementDinLista = CInt(grid.CurrentRow.Cells(icgLista.NumePKint.Replace(".", "_")).Value)
    ' Rows.Find needs a primary key on dtGrid and returns Nothing when no row matches.
    drElementDinLista = icgLista.dtGrid.Rows.Find(codElementDinLista)
    ' SelectedRows can hold more rows than the current one when multiple selection is on.
    dgvSelectedRows = icgLista.Grid.SelectedRows
    Me.DialogResult = Windows.Forms.DialogResult.OK

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    If icgLista.OnEditare = True Or icgLista.GridOnImplementare = True Then
      MsgBox("Salvați sau renunțați la modificările din tabel")
    Else
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End If
  End Sub

  Private Sub frmAddFromList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Ini()
  End Sub
  
  Private Sub frmAddFromList_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If icgLista.OnEditare = True Or icgLista.GridOnImplementare = True Then
      MsgBox("Salvați sau renunțați la modificările din tabel")
      e.Cancel = True
    End If
  End Sub
End Class
