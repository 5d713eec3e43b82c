''' <summary>
''' The program's two jobs under a real window: the start opens Form1, and Button1's search reaches the
''' goal and shows the message box. A Windows Forms Timer closes what a person would close.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub Start_OpensForm1()
        ' Stays Nothing if no form ever opens, which makes the IsType assert fail.
        Dim opened As Form = Nothing
        ' A Windows Forms Timer raises Tick only while a message loop is pumping, so the close
        ' happens from inside the loop that the call below starts.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        If Application.OpenForms.Count > 0 Then
                                            ' The timer is stopped before closing so that a later
                                            ' tick cannot grab a second form.
                                            closer.Stop()
                                            opened = Application.OpenForms(0)
                                            opened.Close()
                                        End If
                                    End Sub
            closer.Start()
            Dim main = GetType(Eight_VB.Form1).Assembly.EntryPoint
            ' The entry point gets one argument, an empty String array for the command line.
            main.Invoke(Nothing, {New String() {}})
        End Using
        Assert.IsType(Of Eight_VB.Form1)(opened)
    End Sub

    <Fact>
    Public Sub Button1_SearchReachesGoalAndShowsMessageBox()
        Using form As New Eight_VB.Form1()
            form.Show()
            Dim box As Form = Nothing
            Using closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            ' Any open form other than the test's own is taken to
                                            ' be the message box.
                                            For Each open As Form In Application.OpenForms
                                                If open IsNot form Then
                                                    closer.Stop()
                                                    box = open
                                                    open.Close()
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                closer.Start()
                ' PerformClick runs the click handler at once; the timer can tick only while
                ' something inside it pumps messages.
                CType(form.Controls("Button1"), Button).PerformClick()
            End Using
            Assert.NotNull(box)
        End Using
    End Sub

    <Fact>
    Public Sub Peyda_Sefr_Index_FindsBlank_ElseZero()
        Using form As New Eight_VB.Form1()
            Assert.Equal(1, form.Peyda_Sefr_Index({1, 0, 2, 3, 4, 5, 6, 7, 8}))
            Assert.Equal(8, form.Peyda_Sefr_Index({1, 2, 3, 4, 5, 6, 7, 8, 0}))
            ' With no 0 present the result is 0, the same as a blank at index 0.
            Assert.Equal(0, form.Peyda_Sefr_Index({1, 2, 3, 4, 5, 6, 7, 8, 9}))
        End Using
    End Sub
End Class
