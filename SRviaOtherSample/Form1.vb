''' <summary>
''' Builds a random link list from the node count typed into txtNode, picks a random start, goal and
''' up to three via nodes, and passes them to SRviaOther.SRVRouteFind. The route lines and total
''' cost it gives back are then shown. Both buttons run Test and differ only in the Way flag passed
''' to the search. TextBox1 lists the links, TextBox3 the via nodes, and TextBox2 the start and goal
''' followed by the result.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Test(False)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Test(True)

    End Sub

    Private Sub Test(ByVal Way As Boolean)
        Dim links As Long
        If IsNumeric(txtNode.Text) Then
            ' There are five links per node, so an entry of 4 gives 20 links whose ends are drawn
            ' from 0000 to 0003, because Random.Next excludes its upper bound.
            links = CLng(txtNode.Text) * 5
            If links <= 0 Then
                txtNode.Text = ""
                Return
            End If
        Else
            txtNode.Text = ""
            Return
        End If
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""

        ' Lets the cleared text boxes repaint before the generation loop runs.
        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer
        Dim Fnode(links - 1) As String
        Dim Tnode(links - 1) As String
        Dim Cost(links - 1) As Long

        Dim StartSym As String
        Dim GoalSym As String


        Dim rnd As New Random


        For i = 0 To CInt(links - 1)
            Fnode(i) = Format(rnd.Next(0, CInt(links / 5)), "0000")
            Tnode(i) = Format(rnd.Next(0, CInt(links / 5)), "0000")
            Cost(i) = rnd.Next(1, 1000)
            TextBox1.Text = TextBox1.Text & Fnode(i) & " - " & Tnode(i) & " : " & Format(Cost(i), "##0") & vbCrLf

        Next


        ' The start is drawn from the From ends and the goal from the To ends, so each one belongs
        ' to at least one link.
        StartSym = Fnode(rnd.Next(0, CInt(links)))
        GoalSym = Tnode(rnd.Next(0, CInt(links)))
        TextBox2.Text = StartSym & " - " & GoalSym & vbCrLf

        '-----------------------
        Dim Rly() As String, NoRly As Long

        Rly = Nothing
        NoRly = 3
        ' Here links/5 is the node count: three or more nodes give 3 vias, 2 nodes give 1 via, and
        ' 1 node gives none, leaving Rly as Nothing.
        If NoRly > links / 5 Then
            NoRly = 1
            If links <= 5 Then
                NoRly = 0
            End If
        End If
        If NoRly > 0 Then
            ReDim Rly(NoRly - 1)
            For i = 0 To CInt(NoRly - 1)
                Rly(i) = Tnode(rnd.Next(0, CInt(links)))
                TextBox3.Text = TextBox3.Text & Rly(i) & vbCrLf
            Next

        End If

        MsgBox("最短ルート検索開始")
        Dim Route() As String = Nothing
        Dim SR As New SRviaOther.SRviaOther
        Dim RCnt As Long
        Dim TDist As Long
        ' Route, RCnt and TDist are read back after this call.
        SR.SRVRouteFind(Fnode, Tnode, Cost, links, Way, StartSym, GoalSym, Rly, NoRly, CheckBox1.Checked, Route, RCnt, TDist)


        With TextBox2
            ' RCnt is the number of route lines in Route; zero means no route.
            If RCnt > 0 Then
                For i = 0 To CInt(RCnt - 1)
                    .Text = .Text & Route(i) & vbCrLf

                Next

                .Text = .Text & "TOTAL=" & TDist.ToString
            Else
                .Text = .Text & "There is no route to Goal."
            End If
        End With
    End Sub
End Class
