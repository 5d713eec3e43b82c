''' <summary>
''' Reference-type board: cells, child list, blank index and heuristic score.
''' </summary>
Public Class node
    Public matris() As Int32
    Public farzandan As List(Of node)
    Public Sefr_Index As Integer
    Public Hurestic As Integer
End Class
