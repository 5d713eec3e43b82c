''' <summary>
''' Solves a 3x3 sliding-tile puzzle by greedy hill climbing. A board is a flat array of nine values
''' in row-major order, with 0 as the blank, and the goal is 0 through 8 in order. Each step finds
''' the blank with Peyda_Sefr_Index, builds one child per cell the blank can swap with, scores each
''' child with peyda_kardan_h, and moves to the lowest-scored child. Button1_Click repeats this step
''' in a While loop from a fixed start board; check repeats it by recursion. A message box is shown
''' when the chosen child equals the goal.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Inside Form1 the name node means this nested Structure, so assigning one node to another
    ''' copies its fields, while the arrays it holds stay shared.
    ''' </summary>
    Private Structure node
        ''' <summary>
        ''' Cell r*3+c is row r, column c.
        ''' </summary>
        Dim matris() As Int32
        ''' <summary>
        ''' One child per legal blank move: two, three or four entries, sized by ReDim.
        ''' </summary>
        Dim farzandan() As node
        Dim Sefr_Index As Integer
        ''' <summary>
        ''' Sum of Manhattan distances from peyda_kardan_h, set on each child after expansion.
        ''' </summary>
        Dim Hurestic As Integer
    End Structure
    ''' <summary>
    ''' Does the same step as the body of the Button1_Click loop, but recurses on the best child.
    ''' Because shoro is passed ByVal, the children stored in farzandan exist only in this call's
    ''' copy.
    ''' </summary>
    Private Function check(ByVal shoro As node)
        shoro.Sefr_Index = Peyda_Sefr_Index(shoro.matris)
        Select Case shoro.Sefr_Index    'formul baray address halat moteghyer ha
            ' A corner has two neighbours, so there are two children. For example, a blank at 0
            ' swaps with 1 (right) or 3 (below).
            Case 0, 2, 6, 8
                'Halatha Ba do Radif'ha
                Dim a, b As Integer
                Select Case shoro.Sefr_Index
                    Case 0
                        a = 1
                        b = 3
                    Case 2
                        a = 1
                        b = 5
                    Case 6
                        a = 3
                        b = 7
                    Case 8
                        a = 5
                        b = 7
                End Select
                Dim t1 As node
                ' ToArray gives each child its own board, so the swap leaves shoro.matris and the
                ' sibling children unchanged.
                t1.matris = shoro.matris.ToArray
                ' Both values are read from the parent, so the order of these two assignments does
                ' not matter.
                t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                Dim t2 As node
                t2.matris = shoro.matris.ToArray
                t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                ReDim shoro.farzandan(1)
                shoro.farzandan(0) = t1
                shoro.farzandan(1) = t2
            Case 1, 3, 5, 7
                'Halatha ba 3 Radif
                Dim t1, t2, t3 As node
                Dim a, b, c As Integer
                ' Subtracting 1 maps blanks 1, 3, 5 and 7 to cases 0, 2, 4 and 6. For example, a
                ' blank at 3 gives neighbours 0 above, 4 to the right and 6 below.
                Select Case shoro.Sefr_Index - 1
                    Case 0
                        a = 0
                        b = 2
                        c = 4
                    Case 2
                        a = 0
                        b = 4
                        c = 6
                    Case 4
                        a = 2
                        b = 4
                        c = 8
                    Case 6
                        a = 4
                        b = 6
                        c = 8
                End Select
                t1.matris = shoro.matris.ToArray
                t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                t2.matris = shoro.matris.ToArray
                t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                t3.matris = shoro.matris.ToArray
                t3.matris(shoro.Sefr_Index) = shoro.matris(c)
                t3.matris(c) = shoro.matris(shoro.Sefr_Index)
                ReDim shoro.farzandan(2)
                shoro.farzandan(0) = t1
                shoro.farzandan(1) = t2
                shoro.farzandan(2) = t3
            ' The centre touches all four edge cells, so it always yields four children.
            Case 4
                'Addressha
                Dim a, b, c, d As Integer
                a = 1
                b = 3
                c = 5
                d = 7
                Dim t1, t2, t3, t4 As node
                t1.matris = shoro.matris.ToArray
                t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                t2.matris = shoro.matris.ToArray
                t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                t3.matris = shoro.matris.ToArray
                t3.matris(shoro.Sefr_Index) = shoro.matris(c)
                t3.matris(c) = shoro.matris(shoro.Sefr_Index)

                t4.matris = shoro.matris.ToArray
                t4.matris(shoro.Sefr_Index) = shoro.matris(d)
                t4.matris(d) = shoro.matris(shoro.Sefr_Index)
                ReDim shoro.farzandan(3)
                shoro.farzandan(0) = t1
                shoro.farzandan(1) = t2
                shoro.farzandan(2) = t3
                shoro.farzandan(3) = t4
        End Select
        ' The parent's own Hurestic is never computed here.
        For i As Int32 = 0 To shoro.farzandan.Length - 1
            shoro.farzandan(i).Hurestic = peyda_kardan_h(shoro.farzandan(i).matris)
        Next
        ' The strict > keeps the earliest child on a tie, so the lower neighbour index wins.
        Dim Min_h As Integer = shoro.farzandan(0).Hurestic
        Dim Selected As Integer = 0
        For i As Int32 = 1 To shoro.farzandan.Length - 1
            If Min_h > shoro.farzandan(i).Hurestic Then
                Min_h = shoro.farzandan(i).Hurestic
                Selected = i
            End If
        Next
        Dim pors_check() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8}
        Dim same As Boolean = True
        ' Only the chosen child is tested, so a board that is already solved is still expanded
        ' once.
        For i As Int32 = 0 To 8
            If shoro.farzandan(Selected).matris(i) <> pors_check(i) Then
                same = False
                Exit For
            End If
        Next
        If same Then
            ' Reaching the goal ends the recursion.
            MsgBox("")
        Else
            check(shoro.farzandan(Selected))
        End If
    End Function

    ''' <summary>
    ''' Searches from the hard-coded board below, looping instead of recursing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The start is the goal with 0 and 1 swapped, so the blank is at index 1.
        Dim pors(8) As Integer
        pors(0) = 1
        pors(1) = 0
        pors(2) = 2
        pors(3) = 3
        pors(4) = 4
        pors(5) = 5
        pors(6) = 6
        pors(7) = 7
        pors(8) = 8
        Dim shoro As New node With {.matris = pors}
        Dim hadaf As New node With {.matris = {0, 1, 2, 3, 4, 5, 6, 7, 8}}
        Dim found As Boolean = False
        ' Worked example from this start: the blank at 1 gives children 0,1,2,… (h 0), 1,2,0,… (h
        ' 4) and 1,4,2,3,0,… (h 4). The first child is chosen and equals the goal, so the loop
        ' ends after one pass.
        While Not found
            shoro.Sefr_Index = Peyda_Sefr_Index(shoro.matris)
            Select Case shoro.Sefr_Index    'formul baray address halat moteghyer ha
                Case 0, 2, 6, 8
                    'Halatha Ba do Radif'ha
                    Dim a, b As Integer
                    Select Case shoro.Sefr_Index
                        Case 0
                            a = 1
                            b = 3
                        Case 2
                            a = 1
                            b = 5
                        Case 6
                            a = 3
                            b = 7
                        Case 8
                            a = 5
                            b = 7
                    End Select
                    Dim t1 As node
                    t1.matris = shoro.matris.ToArray
                    t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                    t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                    Dim t2 As node
                    t2.matris = shoro.matris.ToArray
                    t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                    t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                    ' ReDim makes a fresh array, which drops the previous pass's children.
                    ReDim shoro.farzandan(1)
                    shoro.farzandan(0) = t1
                    shoro.farzandan(1) = t2
                Case 1, 3, 5, 7
                    'Halatha ba 3 Radif
                    Dim t1, t2, t3 As node
                    Dim a, b, c As Integer
                    Select Case shoro.Sefr_Index - 1
                        Case 0
                            a = 0
                            b = 2
                            c = 4
                        Case 2
                            a = 0
                            b = 4
                            c = 6
                        Case 4
                            a = 2
                            b = 4
                            c = 8
                        Case 6
                            a = 4
                            b = 6
                            c = 8
                    End Select
                    t1.matris = shoro.matris.ToArray
                    t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                    t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                    t2.matris = shoro.matris.ToArray
                    t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                    t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                    t3.matris = shoro.matris.ToArray
                    t3.matris(shoro.Sefr_Index) = shoro.matris(c)
                    t3.matris(c) = shoro.matris(shoro.Sefr_Index)
                    ReDim shoro.farzandan(2)
                    shoro.farzandan(0) = t1
                    shoro.farzandan(1) = t2
                    shoro.farzandan(2) = t3
                Case 4
                    'Addressha
                    Dim a, b, c, d As Integer
                    a = 1
                    b = 3
                    c = 5
                    d = 7
                    Dim t1, t2, t3, t4 As node
                    t1.matris = shoro.matris.ToArray
                    t1.matris(shoro.Sefr_Index) = shoro.matris(a)
                    t1.matris(a) = shoro.matris(shoro.Sefr_Index)

                    t2.matris = shoro.matris.ToArray
                    t2.matris(shoro.Sefr_Index) = shoro.matris(b)
                    t2.matris(b) = shoro.matris(shoro.Sefr_Index)
                    t3.matris = shoro.matris.ToArray
                    t3.matris(shoro.Sefr_Index) = shoro.matris(c)
                    t3.matris(c) = shoro.matris(shoro.Sefr_Index)

                    t4.matris = shoro.matris.ToArray
                    t4.matris(shoro.Sefr_Index) = shoro.matris(d)
                    t4.matris(d) = shoro.matris(shoro.Sefr_Index)
                    ReDim shoro.farzandan(3)
                    shoro.farzandan(0) = t1
                    shoro.farzandan(1) = t2
                    shoro.farzandan(2) = t3
                    shoro.farzandan(3) = t4
            End Select
            For i As Int32 = 0 To shoro.farzandan.Length - 1
                shoro.farzandan(i).Hurestic = peyda_kardan_h(shoro.farzandan(i).matris)
            Next
            Dim Min_h As Integer = shoro.farzandan(0).Hurestic
            Dim Selected As Integer = 0
            For i As Int32 = 1 To shoro.farzandan.Length - 1
                If Min_h > shoro.farzandan(i).Hurestic Then
                    Min_h = shoro.farzandan(i).Hurestic
                    Selected = i
                End If
            Next
            Dim pors_check() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8}
            Dim same As Boolean = True
            For i As Int32 = 0 To 8
                If shoro.farzandan(Selected).matris(i) <> pors_check(i) Then
                    same = False
                    Exit For
                End If
            Next
            ' found is set only here, so the loop ends only when a chosen child is the goal.
            If same Then
                MsgBox("")
                found = True
            Else
                ' Copies the child's fields into shoro. The next pass recomputes Sefr_Index and
                ' farzandan.
                shoro = shoro.farzandan(Selected)
            End If
        End While
    End Sub
    ''' <summary>
    ''' Returns the first index holding 0 by linear scan. A board with no 0 also returns 0, and
    ''' callers then treat cell 0 as the blank.
    ''' </summary>
    Function Peyda_Sefr_Index(ByVal matris() As Int32) As Integer
        For index = 0 To matris.Count - 1
            If matris(index) = 0 Then
                Return index
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Adds, for each cell including the blank, the distance between where its value sits and where
    ''' it belongs. For 1,0,2,3,4,5,6,7,8, tile 1 and the blank are each one column off, giving h =
    ''' 2; the goal gives 0.
    ''' </summary>
    Private Function peyda_kardan_h(ByVal matris() As Int32) As Integer
        Dim satr, sotoon As Integer
        Dim h As Integer = 0
        For i = 0 To 2
            For j = 0 To 2
                ' i is the row and j the column. satr and sotoon become the tile's goal row and
                ' goal column.
                Dim tile As Integer = matris(j + (i * 3))
                ' Value v belongs at row v \ 3 and column v Mod 3. A value outside 0 to 8 keeps
                ' the previous cell's satr and sotoon, since they are declared outside the loops.
                Select Case tile
                    Case 0
                        sotoon = 0
                        satr = 0
                    Case 1
                        sotoon = 1
                        satr = 0
                    Case 2
                        sotoon = 2
                        satr = 0
                    Case 3
                        sotoon = 0
                        satr = 1
                    Case 4
                        sotoon = 1
                        satr = 1
                    Case 5
                        sotoon = 2
                        satr = 1
                    Case 6
                        sotoon = 0
                        satr = 2
                    Case 7
                        sotoon = 1
                        satr = 2
                    Case 8
                        sotoon = 2
                        satr = 2
                End Select
                ' Row and column differences are added, with no diagonal moves.
                h += Math.Abs(j - sotoon) + Math.Abs(i - satr)
            Next
        Next
        Return h
    End Function


End Class
