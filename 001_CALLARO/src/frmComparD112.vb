''' <summary>
''' D112 comparison window (toolbar "D112 comparativ" of frmMain). It holds one icViewer_D112: the
''' user lists D112 XML files, selects the ones to compare and loads them; the viewer merges them
''' into one DataSet and, for the employee picked on the left, shows each section with one row per
''' loaded declaration, so the months can be read one under the other.
''' </summary>
Public Class frmComparD112

End Class
