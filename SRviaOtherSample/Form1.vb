Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Test(False)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Test(True)

    End Sub

    Private Sub Test(ByVal Way As Boolean)
        Dim nodes As Long
        If IsNumeric(txtNode.Text) Then
            ' Each point gets five links on average; for example, "12" makes 60 links among points
            ' 0000 to 0011.
            nodes = CLng(txtNode.Text) * 5
            If nodes <= 0 Then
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

        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer
        Dim Direct(nodes - 1) As String
        Dim Relay(nodes - 1) As String
        Dim Cost(nodes - 1) As Long

        Dim DirectSym As String
        Dim RelaySym As String


        Dim rnd As New Random


        For i = 0 To CInt(nodes - 1)
            ' The upper bound of Next is exclusive, so point numbers run from 0 to the point count
            ' minus one.
            Direct(i) = Format(rnd.Next(0, CInt(nodes / 5)), "0000")
            Relay(i) = Format(rnd.Next(0, CInt(nodes / 5)), "0000")
            Cost(i) = rnd.Next(1, 1000)
            TextBox1.Text = TextBox1.Text & Direct(i) & " - " & Relay(i) & " : " & Format(Cost(i), "##0") & vbCrLf

        Next


        ' Start and goal are taken from link ends, so each appears in some link, though both can
        ' be the same point.
        DirectSym = Direct(rnd.Next(0, CInt(nodes)))
        RelaySym = Relay(rnd.Next(0, CInt(nodes)))
        TextBox2.Text = DirectSym & " - " & RelaySym & vbCrLf

        '-----------------------
        Dim Rly() As String, NoRly As Long

        Rly = Nothing
        NoRly = 3
        ' Use three relays only with at least three points, one with two, and none with a single
        ' point.
        If NoRly > nodes / 5 Then
            NoRly = 1
            If nodes <= 5 Then
                NoRly = 0
            End If
        End If
        If NoRly > 0 Then
            ReDim Rly(NoRly - 1)
            For i = 0 To CInt(NoRly - 1)
                Rly(i) = Relay(rnd.Next(0, CInt(nodes)))
                TextBox3.Text = TextBox3.Text & Rly(i) & vbCrLf
            Next

        End If

        MsgBox("最短ルート検索開始")
        Dim lf() As String = Nothing
        Dim SR As New SRviaOther.SRviaOther
        Dim total As Long
        Dim totalsc As Long
        SR.SRVRouteFind(Direct, Relay, Cost, nodes, Way, DirectSym, RelaySym, Rly, NoRly, CheckBox1.Checked, lf, total, totalsc)


        With TextBox2
            ' total is the number of route lines in lf; zero means no route.
            If total > 0 Then
                For i = 0 To CInt(total - 1)
                    .Text = .Text & lf(i) & vbCrLf

                Next

                .Text = .Text & "TOTAL=" & totalsc.ToString
            Else
                .Text = .Text & "There is no route to Goal."
            End If
        End With
    End Sub
End Class
