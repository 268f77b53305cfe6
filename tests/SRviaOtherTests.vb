Imports Xunit

''' <summary>
''' Checks SRviaOther.SRVRouteFind on small hand-written graphs, asserting both the route text and
''' the total distance.
''' </summary>
Public Class SRviaOtherTests

    ' Calls SRVRouteFind as Form1 does, on links written "From To Dist"; returns the route joined by
    ' spaces, or "" after checking that no route clears every output.
    Private Shared Function Find(ByVal Links As String(), ByVal Way As Boolean, ByVal Start As String, ByVal Goal As String, _
        ByVal WayPoint As String(), ByVal WayPFix As Boolean, ByRef TDist As Long) As String

        Dim Fnode(Links.Length - 1) As String
        Dim Tnode(Links.Length - 1) As String
        Dim Dist(Links.Length - 1) As Long
        For i As Integer = 0 To Links.Length - 1
            Dim Part() As String = Links(i).Split(" "c)
            Fnode(i) = Part(0)
            Tnode(i) = Part(1)
            Dist(i) = CLng(Part(2))
        Next

        Dim Route() As String = Nothing
        ' The outputs start at -1 so the asserts prove that the call itself wrote them, including
        ' the zeros returned when there is no route.
        Dim RCnt As Long = -1
        TDist = -1
        Dim SR As New SRviaOther.SRviaOther
        SR.SRVRouteFind(Fnode, Tnode, Dist, Links.Length, Way, Start, Goal, WayPoint, _
            If(WayPoint Is Nothing, 0, WayPoint.Length), WayPFix, Route, RCnt, TDist)

        If RCnt = 0 Then
            Assert.Null(Route)
            Assert.Equal(0L, TDist)
            Return ""
        End If
        ' Checks that RCnt agrees with the length of the array it describes.
        Assert.Equal(RCnt, CLng(Route.Length))
        Return String.Join(" ", Route)
    End Function

    <Fact>
    Public Sub OneWayAndTwoWayLinksGiveTheirOwnShortestRoute()
        ' The direct link A to C costs 10, while the path A B C costs 1+1=2 but only exists when
        ' links also run backwards.
        Dim Links() As String = {"A C 10", "B A 1", "C B 1"}
        Dim TDist As Long

        Assert.Equal("A C", Find(Links, False, "A", "C", Nothing, False, TDist))
        Assert.Equal(10L, TDist)
        Assert.Equal("A B C", Find(Links, True, "A", "C", Nothing, False, TDist))
        Assert.Equal(2L, TDist)
    End Sub

    <Fact>
    Public Sub ShortestRouteTakesTheShorterOfParallelLinksAndSkipsLoops()
        Dim TDist As Long

        ' The self-loop A A and the longer parallel link A B 5 must be passed over; A B 3 plus B C
        ' 1 gives 4, which beats the direct 9.
        Assert.Equal("A B C", Find({"A A 0", "A B 5", "A B 3", "B C 1", "A C 9"}, False, "A", "C", Nothing, False, TDist))
        Assert.Equal(4L, TDist)
    End Sub

    <Fact>
    Public Sub FixedWaypointsArePassedInTheGivenOrder()
        Dim TDist As Long

        ' The fixed order S, B, A, G forces backtracking: S A B costs 2, B A costs 1 and A B G
        ' costs 2, for a total of 5, and where two legs meet the shared point is listed once.
        Assert.Equal("S A B A B G", Find({"S A 1", "A B 1", "B G 1"}, True, "S", "G", {"B", "A"}, True, TDist))
        Assert.Equal(5L, TDist)
        ' A waypoint equal to its neighbour adds no point.
        Assert.Equal("A B C", Find({"A B 1", "B C 1"}, False, "A", "C", {"A", "C"}, True, TDist))
        Assert.Equal(2L, TDist)
    End Sub

    <Fact>
    Public Sub FreeWaypointsArePassedInTheShortestOrder()
        Dim TDist As Long

        ' Taking A before B lies along the straight path, so the free order gives 3 instead of the
        ' 5 above.
        Assert.Equal("S A B G", Find({"S A 1", "A B 1", "B G 1"}, True, "S", "G", {"B", "A"}, False, TDist))
        Assert.Equal(3L, TDist)
    End Sub

    <Fact>
    Public Sub NoRouteOrRefusedInputGivesNoRoute()
        Dim TDist As Long

        ' The cases are, in turn: disconnected pieces, a negative length, a link whose second
        ' field is empty, an unknown start, an unknown goal and an unknown waypoint.
        Assert.Equal("", Find({"A B 1", "C D 1"}, False, "A", "D", Nothing, False, TDist))
        Assert.Equal("", Find({"A B 1", "B C -1"}, False, "A", "C", Nothing, False, TDist))
        Assert.Equal("", Find({"A  1", "A B 1"}, False, "A", "B", Nothing, False, TDist))
        Assert.Equal("", Find({"A B 1"}, True, "Z", "B", Nothing, False, TDist))
        Assert.Equal("", Find({"A B 1"}, True, "A", "Z", Nothing, False, TDist))
        Assert.Equal("", Find({"A B 1"}, True, "A", "B", {"Z"}, True, TDist))
        ' The goal cannot be reached from the waypoint, in any order.
        Assert.Equal("", Find({"A B 1", "B C 1"}, False, "A", "B", {"C"}, True, TDist))
        Assert.Equal("", Find({"A B 1", "B C 1"}, False, "A", "B", {"C"}, False, TDist))
    End Sub

    <Fact>
    Public Sub StartEqualToGoalIsAOnePointRoute()
        Dim TDist As Long

        ' Start equal to goal yields a single point and zero distance, even with two-way links.
        Assert.Equal("A", Find({"A B 1"}, True, "A", "A", Nothing, False, TDist))
        Assert.Equal(0L, TDist)
    End Sub

End Class
