Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives SRviaOtherSample.Form1 through its named controls and reads the results back from its
''' text boxes.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub ClickListsTheRouteFromStartToGoal()
        Using Form As New SRviaOtherSample.Form1
            Form.Show()
            Form.Controls("txtNode").Text = "10"

            ' Closes the message box that the click opens before it searches.
            Dim Closer As New Timer With {.Interval = 200}
            ' A Forms timer ticks through the message loop that the modal box runs, so this closes
            ' every open form except the one under test.
            AddHandler Closer.Tick, Sub()
                                        For Each Other As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If Other IsNot Form Then Other.Close()
                                        Next
                                    End Sub
            Closer.Start()
            CType(Form.Controls("Button2"), Button).PerformClick()
            ' Stopping the timer after the click returns keeps it from closing forms later in the
            ' test.
            Closer.Stop()

            ' TextBox2 is read as a "start - goal" header, then one point per line, with the
            ' TOTAL= line last.
            Dim Lines() As String = Form.Controls("TextBox2").Text.Split({vbCrLf}, StringSplitOptions.None)
            Dim StartGoal() As String = Lines(0).Split({" - "}, StringSplitOptions.None)
            Assert.Equal(50, Form.Controls("TextBox1").Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
            ' Start, goal and waypoints are link ends, and 50 two-way links join 10 points.
            Assert.StartsWith("TOTAL=", Lines.Last())
            Assert.Equal(StartGoal(0), Lines(1))
            Assert.Equal(StartGoal(1), Lines(Lines.Length - 2))
        End Using
    End Sub

    <Fact>
    Public Sub CountThatIsNotPositiveIsClearedAndNothingIsSearched()
        Using Form As New SRviaOtherSample.Form1
            Form.Show()
            Form.Controls("TextBox1").Text = "kept"
            ' A non-numeric count and zero are both expected to blank the field and leave TextBox1
            ' untouched, which shows that no links were generated.
            For Each Count As String In {"ab", "0"}
                Form.Controls("txtNode").Text = Count
                CType(Form.Controls("Button1"), Button).PerformClick()
                Assert.Equal("", Form.Controls("txtNode").Text)
                Assert.Equal("kept", Form.Controls("TextBox1").Text)
            Next
        End Using
    End Sub

End Class
