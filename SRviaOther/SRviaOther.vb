''' <summary>
''' Finds a route from Start to Goal that passes through a list of waypoints, using a table of
''' from-node, to-node and distance records. Each leg of the route is searched by
''' ShortestRoute.RouteFind. SRVRouteFind first checks the table and the endpoints. With no
''' waypoints it calls RouteFind directly. With fixed order it calls FixRouteFind once. Otherwise it
''' runs FixRouteFind for every ordering that GetPermuList builds and keeps the shortest result.
''' FixRouteFind joins the legs Start→waypoints→Goal into one array and reports failure only by
''' clearing its Complete flag, so callers set that flag to True first.
''' </summary>
Public Class SRviaOther

    '地点移動ルートを経由地を含めて探索するメイン関数
    '入力
    '　Dist(i)（iは0～ACnt-1）にはゼロ以上が入力される想定ですが，
    '　負のDist(i)が検出された場合は，経路が見つからないという戻り値（RCnt=0）となります
    '　WayPFix=Trueなら経由地を指定された順に，Falseなら最短となる順に経由します
    '出力
    '　Route()に経路，RCntに経路の地点数，TDistに総移動距離を返します
    '　RCntが配列の最大添字番号ではないのに注意してください
    Public Sub SRVRouteFind(ByRef Fnode As String(), ByRef Tnode As String(), ByRef Dist As Long(), ByVal ACnt As Long, _
        ByVal Way As Boolean, ByVal Start As String, ByVal Goal As String, ByRef WayPoint As String(), ByVal WayPCnt As Long, _
        ByVal WayPFix As Boolean, ByRef Route As String(), ByRef RCnt As Long, ByRef TDist As Long)

        Dim RtoP As Boolean         'FixRouteFindの成否
        Dim WCnt As Long            '作業内汎用カウンタ（i）
        Dim WCnt2 As Long            '作業内汎用カウンタ（j）
        Dim WExist As Boolean       '存在チェック用
        Dim WRote() As String       'ルートの一時保持
        Dim WFCalRCnt As Long       '計算したルートの地点数
        Dim WFCalTDist As Long      '計算したルートの総移動距離
        Dim WPMRtList(,) As String  '経由地の順列(2次元配列)
        Dim WPMCnt As Long          '経由地の順列の数を保持
        Dim WMRCnt As Long          '最短ルートの地点数の一時保持
        Dim WMRote() As String      '最短ルートの一時保持

        Dim DijkstraF As ShortestRoute.ShortestRoute   'Dijkstra法による最短ルートを求める

        ' RCnt and TDist are zeroed first so that every early Exit Sub below reports no route,
        ' with RCnt=0 and TDist=0.
        RCnt = 0
        TDist = 0

        '経路検索テーブルの記録数が1以上でないと検索できない
        If ACnt <= 0 Then Exit Sub

        ' If Fnode, Tnode or Dist has fewer than ACnt entries, the index error is caught and
        ' treated like an invalid record, so the call returns with no route.
        Try

            For WCnt = 0 To ACnt - 1
                If Fnode(WCnt) = "" Then Exit Sub
                If Tnode(WCnt) = "" Then Exit Sub
                If Dist(WCnt) < 0 Then Exit Sub
            Next '記録テーブルの源のチェック

        Catch wex As Exception
            'エラーがあった訳ではなく、見つからなかったというだけの事ですので
            Exit Sub
        End Try

        'Fnode（Way=TrueならTnodeも含む）にStartが存在する
        WExist = False
        ' Start must occur in Fnode, or also in Tnode when Way is True; otherwise no route is
        ' searched.
        For WCnt = 0 To ACnt - 1
            If Fnode(WCnt) = Start Then
                WExist = True
                Exit For
            ElseIf Way = True Then
                If Tnode(WCnt) = Start Then
                    WExist = True
                    Exit For
                End If
            End If
        Next

        If WExist = False Then Exit Sub

        'Tnode（Way=TrueならFnodeも含む）にGoalが存在する
        WExist = False
        For WCnt = 0 To ACnt - 1
            If Tnode(WCnt) = Goal Then
                WExist = True
                Exit For
            ElseIf Way = True Then
                If Fnode(WCnt) = Goal Then
                    WExist = True
                    Exit For
                End If
            End If
        Next

        If WExist = False Then Exit Sub

        ' When Start equals Goal and there are no waypoints, the result is a one-node route of
        ' distance 0 with no search. When waypoints exist, the code falls through, so a round trip
        ' through them is still searched.
        If Start = Goal AndAlso WayPCnt <= 0 Then
            '始点と終点が同じならゴール地点のみのルートとする
            Route = New String(0) {}
            Route(0) = Goal

            RCnt = 1
            Exit Sub
        ElseIf WayPCnt > 0 Then

            ' Every waypoint must appear in either column, whatever Way is. Whether a leg can
            ' actually be traversed is left to the leg searches.
            For WCnt = 0 To WayPCnt - 1

                WExist = False
                For WCnt2 = 0 To ACnt - 1
                    If WayPoint(WCnt) = Fnode(WCnt2) Or WayPoint(WCnt) = Tnode(WCnt2) Then
                        WExist = True
                        Exit For
                    End If
                Next '経由地存在検証

                If WExist = False Then Exit Sub

            Next

        Else
            '経由地がなければDijkstra法による最短ルートのみ
            DijkstraF = New ShortestRoute.ShortestRoute
            ' RouteFind writes straight into Route, RCnt and TDist, and its result is returned
            ' unchanged.
            DijkstraF.RouteFind(Fnode, Tnode, Dist, ACnt, Way, Start, Goal, Route, RCnt, TDist)
            Exit Sub

        End If

        ' FixRouteFind can clear this flag but never sets it, so it starts True.
        RtoP = True

        ' Free order tries all WayPCnt! orderings. For example, 3 waypoints give 6 FixRouteFind
        ' calls, each with its own set of leg searches.
        If WayPFix = False Then

            Dim WPFound As Boolean 'いずれかの順列でルートが見つかったか
            WPFound = False
            WPMRtList = Nothing
            GetPermuList(WayPoint, WayPCnt, WPMRtList, WPMCnt)

            WMRote = Nothing
            Dim WPMTDist As Long = -1 '最短ルートの総移動距離の一時保持（-1は未設定）

            If WayPCnt <= 0 Then
                FixRouteFind(WPFound, Fnode, Tnode, Dist, ACnt, Way, Start, Goal, Route, RCnt, TDist, WayPoint, WayPCnt)
            Else

                Dim WPM() As String
                ReDim WPM(WayPCnt - 1)

                If WPMCnt > 0 Then
                    For WCnt = 0 To (WPMCnt - 1)
                        For WCnt2 = 0 To (WayPCnt - 1)
                            WPM(WCnt2) = WPMRtList(WCnt, WCnt2)
                        Next

                        WRote = Nothing

                        ' The flag is reset before each ordering because FixRouteFind only clears
                        ' it. Without the reset, one failed ordering would mark every later
                        ' ordering as failed.
                        RtoP = True
                        FixRouteFind(RtoP, Fnode, Tnode, Dist, ACnt, Way, Start, Goal, WRote, WFCalRCnt, WFCalTDist, WPM, WayPCnt)

                        ' WPMTDist = -1 means nothing is kept yet, so the first successful
                        ' ordering is stored as-is. Later orderings replace it only when strictly
                        ' shorter, so on a tie the earlier ordering from GetPermuList wins.
                        If RtoP = True Then
                            If WPMTDist = -1 Then
                                ReDim WMRote(WFCalRCnt - 1)
                                If WFCalRCnt > 0 Then
                                    For WCnt2 = 0 To (WFCalRCnt - 1)
                                        WMRote(WCnt2) = WRote(WCnt2)
                                    Next
                                End If
                                WMRCnt = WFCalRCnt
                                WPMTDist = WFCalTDist
                            ElseIf WFCalTDist < WPMTDist Then
                                ReDim WMRote(WFCalRCnt - 1)
                                If WFCalRCnt > 0 Then
                                    For WCnt2 = 0 To (WFCalRCnt - 1)
                                        WMRote(WCnt2) = WRote(WCnt2)
                                    Next
                                End If
                                WMRCnt = WFCalRCnt
                                WPMTDist = WFCalTDist
                            End If
                            WPFound = True
                        Else
                            ' The reset runs only while nothing has succeeded, so a failed
                            ' ordering never erases a route that was already kept.
                            If WPFound = False Then
                                WMRCnt = 0
                                WPMTDist = -1
                            End If
                        End If
                    Next
                End If
            End If
            ' RtoP now means that at least one ordering succeeded. The kept route is then copied
            ' into Route, sized to exactly RCnt entries.
            RtoP = WPFound
            If RtoP = True Then
                RCnt = WMRCnt
                TDist = WPMTDist
                ReDim Route(RCnt - 1)
                For WCnt = 0 To (RCnt - 1)
                    Route(WCnt) = WMRote(WCnt)
                Next
            End If

        ElseIf WayPFix = True Then

            ' RtoP is still True here, so the Complete result of FixRouteFind becomes the final
            ' success flag.
            FixRouteFind(RtoP, Fnode, Tnode, Dist, ACnt, Way, Start, Goal, Route, RCnt, TDist, WayPoint, WayPCnt)

        End If

        ' On any failure all three outputs are cleared, which discards any partial route
        ' FixRouteFind had built.
        If RtoP = False Then
            TDist = 0
            RCnt = 0
            Route = Nothing
            Exit Sub
        End If 'RtoPはFixRouteFindの結果

    End Sub

    '経由地を指定された順に通るルートを探索します
    '　Start→WayPoint(0)→…→WayPoint(WayPCnt-1)→Goal の各区間をDijkstra法でつなぎます
    '　どこかの区間でルートが見つからない場合はCompleteをFalseにして返ります
    Private Sub FixRouteFind(ByRef Complete As Boolean, _
        ByRef Fnode() As String, ByRef Tnode() As String, ByRef Dist() As Long, _
        ACnt As Long, Way As Boolean, ByVal Start As String, ByVal Goal As String, _
        ByRef Route() As String, ByRef RCnt As Long, ByRef TDist As Long, ByRef WayPoint() As String, ByRef WayPCnt As Long)

        Dim WRCnt As Long           '区間ルートの地点数

        RCnt = 0
        TDist = 0

        Dim WCnt As Long            '作業内汎用カウンタ（i）
        Dim WCnt2 As Long           '作業内汎用カウンタ（j）
        Dim WNodes() As String      '出発地・経由地・目的地を順に並べた配列
        Dim WNCnt As Long           'WNodesの地点数
        Dim WRtPos As Long          'Routeへの書き込み位置
        Dim WRote() As String       '区間ルートの一時保持
        Dim WTDist As Long = 0      '区間移動距離の一時保持

        ' WNodes lists Start, the waypoints and Goal in order, giving WNCnt-1 legs. For example, 2
        ' waypoints give 4 nodes and 3 legs.
        WNCnt = WayPCnt + 2
        ReDim WNodes(WayPCnt + 1)
        WNodes(0) = Start
        WNodes(WayPCnt + 1) = Goal

        Dim DijkstraF As ShortestRoute.ShortestRoute

        If WayPCnt > 0 Then
            For WCnt = 0 To WayPCnt - 1
                WNodes(WCnt + 1) = WayPoint(WCnt)
            Next
        End If

        WRtPos = 0
        For WCnt = 0 To WNCnt - 2
            WRote = Nothing
            ' When two neighbouring nodes are equal, no search is made and the leg is the single
            ' node with distance 0.
            If WNodes(WCnt) <> WNodes(WCnt + 1) Then
                DijkstraF = New ShortestRoute.ShortestRoute
                DijkstraF.RouteFind(Fnode, Tnode, Dist, ACnt, Way, WNodes(WCnt), WNodes(WCnt + 1), WRote, WRCnt, WTDist)
                ' RouteFind reports no path with WRCnt=0. The loop then stops, leaving Route, RCnt
                ' and TDist partly built; SRVRouteFind discards them.
                If WRCnt = 0 Then
                    Complete = False
                    Exit For
                End If
            Else
                '同じ地点が続く場合は移動なし
                WTDist = 0
                WRCnt = 1
                WRote = New String(0) {}
                WRote(0) = WNodes(WCnt)
            End If

            TDist = TDist + WTDist
            RCnt = RCnt + WRCnt
            '区間の始点は前の区間の終点と重なるので数えない
            If WCnt <> 0 Then
                RCnt = RCnt - 1
            End If

            ' ReDim Preserve grows Route to the new exact count and keeps the nodes of earlier
            ' legs.
            ReDim Preserve Route(RCnt - 1)
            For WCnt2 = 0 To WRCnt - 1
                If WCnt = 0 Then
                    Route(WRtPos + WCnt2) = WRote(WCnt2)
                Else
                    ' Writing from WRtPos-1 overwrites the previous leg's last node with this
                    ' leg's identical first node. In the example, the first leg fills 0..2, WRtPos
                    ' becomes 3, and the second leg writes 2..5.
                    Route(WRtPos - 1 + WCnt2) = WRote(WCnt2)
                End If
            Next
            WRtPos = RCnt
        Next

    End Sub

    '項目ノードの配列順列を作成する再帰関数
    Private Sub GetPermuList(ByRef InNode() As String, ByVal InNCnt As Long, ByRef OutList(,) As String, ByRef OutLCnt As Long)

        ' A count below 1 yields no orderings, and OutList is left untouched.
        If InNCnt < 1 Then
            OutLCnt = 0
            Exit Sub
        End If

        Dim S0Cnt As Long       '配列順列項目数
        Dim WCnt As Long        '作業内汎用カウンタ
        Dim WItem() As String   '親項目ノード以外の項目ノードをいれる配列
        Dim WRCnt As Long       '作成済みの順列数
        Dim WCnt0 As Long       '作業内汎用カウンタ
        Dim WkCnt As Long       '作業内汎用カウンタ
        Dim DataR1(,) As String '順列作成配列
        Dim WIMCnt As Long      '子項目ノードの順列数
        Dim WSubList(,) As String '子項目ノードの順列
        Dim WNode As String     '親項目ノードとなったものの一時保持

        ' A single item is its own only ordering, stored in column 0 of row 0.
        If InNCnt = 1 Then
            OutLCnt = 1
            ReDim OutList(0, InNCnt)
            For WCnt = 0 To (InNCnt - 1)
                OutList(OutLCnt - 1, WCnt) = InNode(WCnt)
                Exit Sub
            Next
        End If

        ' There are n! rows of n columns each. For example, 3 items give a 6×3 table.
        S0Cnt = Factorial(InNCnt)
        ReDim DataR1(S0Cnt - 1, InNCnt - 1)
        WRCnt = 0

        ' Each item in turn becomes the head, and the remaining items, kept in input order, are
        ' ordered recursively and appended after it. For A,B,C this gives ABC, ACB, BAC, BCA, CAB,
        ' CBA.
        For WCnt = 0 To InNCnt - 1

            ReDim WItem(InNCnt - 2)
            WkCnt = 0
            WNode = ""

            For WCnt0 = 0 To InNCnt - 1

                If WCnt0 = WCnt Then
                    WNode = InNode(WCnt0)
                Else
                    WkCnt = WkCnt + 1
                    WItem(WkCnt - 1) = InNode(WCnt0)
                End If

            Next
            'WNodeを先頭にして、その他のノードの順列を後ろにつなげる

            WSubList = Nothing
            GetPermuList(WItem, InNCnt - 1, WSubList, WIMCnt)

            For WCnt0 = 0 To WIMCnt - 1
                DataR1(WRCnt, 0) = WNode
                For WkCnt = 0 To InNCnt - 2
                    DataR1(WRCnt, WkCnt + 1) = WSubList(WCnt0, WkCnt)
                Next

                WRCnt = WRCnt + 1
            Next

        Next

        ' The finished rows are copied into the caller's array, which is sized to S0Cnt×InNCnt.
        ReDim OutList(S0Cnt - 1, InNCnt - 1)
        For WCnt = 0 To S0Cnt - 1
            For WRCnt = 0 To InNCnt - 1
                OutList(WCnt, WRCnt) = DataR1(WCnt, WRCnt)
            Next
        Next

        OutLCnt = S0Cnt

    End Sub

    'Factorial （階乗計算）関数
    Public Shared Function Factorial(x As Long) As Long

        ' Recursion stops only at 1, so x must be at least 1; GetPermuList calls it only with 2 or
        ' more. Values above 20 exceed the range of Long and raise an overflow.
        If x = 1 Then Return 1
        Return x * Factorial(x - 1)

    End Function

End Class
