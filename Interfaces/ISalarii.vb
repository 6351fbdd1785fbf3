''' <summary>
''' Operațiile de salarizare pe care fiecare variantă de client le implementează (isClient le alege după CIF).
''' </summary>
Public Interface ISalarii
    ReadOnly Property CIF As String
    Sub CalculNotaContabila(drStatPlata As DataRow, dtCalculStat As DataTable, ByRef prBara As ToolStripProgressBar, opAppSigrid As Boolean)
    Sub GetOPViramentSalarii(lichidare As Boolean, dtCalculStat As DataTable, intervalStat As torvaTia.isDateTime)
    Sub SetNotaSalarii(DataStat As Date, ByRef subnota As Integer, cDebit As Integer, cCredit As Integer(), credit As Double(), denumire As String())
    Sub SetNotaSalarii(DataStat As Date, ByRef subnota As Integer, cDebit As Integer, cCredit As Integer, credit As Double, denumire As String)
    Function SincroPontaj(intervalStat As torvaTia.isDateTime, prBara As ToolStripProgressBar, CIF As String) As String
    Function SyncOP(CIF As String) As Integer
    Function SyncSalariti(CIF As String) As Integer
End Interface

''' <summary>
''' Listele de registratură (sigilii) ale fiecărei variante de client.
''' </summary>
Public Interface IRegistratura
    Sub FillSig()
    Sub FillSigFacturi()
    Sub FillSigLucrari()
    Sub FillSigParteneri()
End Interface
