''' <summary>
''' Finds a shortest route between two named points using Dijkstra's algorithm over a flat list of
''' links. Names are first given dense numbers so the search can run on arrays. Each round picks the
''' nearest unfixed point by a linear scan, fixes it, and relaxes every link that touches it. The
''' search stops once the goal is fixed or nothing reachable remains. The route is then rebuilt by
''' following predecessor numbers back from the goal.
''' </summary>
Public Class ShortestRoute

    'Dijkstra法で出発地から目的地までの最短ルートを探索します
    '入力
    '　Fnode(i)からTnode(i)へのリンク（iは0～ACnt-1）の距離がDist(i)
    '　Way=Trueなら各リンクをTnode(i)からFnode(i)へも移動できます
    '出力
    '　Route()に経路（Start～Goal），RCntに経路の地点数，TDistに総移動距離を返します
    '　Goalに到達できない場合はRCnt=0，TDist=0となります
    Public Sub RouteFind(ByRef Fnode As String(), ByRef Tnode As String(), ByRef Dist As Long(), ByVal ACnt As Long, _
        ByVal Way As Boolean, ByVal Start As String, ByVal Goal As String, _
        ByRef Route As String(), ByRef RCnt As Long, ByRef TDist As Long)

        Dim WCnt As Long            '作業内汎用カウンタ
        Dim NodeNo As New Dictionary(Of String, Long) '地点名から地点番号を引く
        Dim NCnt As Long            '地点数
        Dim LinkF() As Long         'リンクの始点の地点番号
        Dim LinkT() As Long         'リンクの終点の地点番号
        Dim NDist() As Long         '出発地からの距離（-1は未到達）
        Dim NPrev() As Long         '最短ルートで直前の地点番号
        Dim NFix() As Boolean       '最短距離が確定したか
        Dim WMin As Long            '未確定で最も近い地点の地点番号
        Dim WNext As Long           'リンクの先の地点番号
        Dim GoalNo As Long          '目的地の地点番号

        RCnt = 0
        TDist = 0
        Route = Nothing

        '地点名に番号を振る
        ReDim LinkF(ACnt - 1)
        ReDim LinkT(ACnt - 1)
        For WCnt = 0 To ACnt - 1
            ' A name seen for the first time gets the current dictionary count, so numbers run
            ' from 0 to NCnt-1 without gaps; for links "A B" then "B C", A=0, B=1 and C=2.
            If Not NodeNo.ContainsKey(Fnode(WCnt)) Then NodeNo.Add(Fnode(WCnt), NodeNo.Count)
            If Not NodeNo.ContainsKey(Tnode(WCnt)) Then NodeNo.Add(Tnode(WCnt), NodeNo.Count)
            LinkF(WCnt) = NodeNo(Fnode(WCnt))
            LinkT(WCnt) = NodeNo(Tnode(WCnt))
        Next

        ' A start or goal that appears in no link leaves the outputs as cleared above, and this
        ' also covers ACnt of 0.
        If Not NodeNo.ContainsKey(Start) OrElse Not NodeNo.ContainsKey(Goal) Then Exit Sub

        NCnt = NodeNo.Count
        GoalNo = NodeNo(Goal)
        ReDim NDist(NCnt - 1)
        ReDim NPrev(NCnt - 1)
        ReDim NFix(NCnt - 1)
        For WCnt = 0 To NCnt - 1
            ' -1 marks a point as unreached, so every comparison below tests for it before
            ' comparing distances.
            NDist(WCnt) = -1
        Next
        NDist(NodeNo(Start)) = 0
        ' The start's predecessor of -1 is what ends both walks back from the goal.
        NPrev(NodeNo(Start)) = -1

        Do
            WMin = -1
            For WCnt = 0 To NCnt - 1
                If NFix(WCnt) = False AndAlso NDist(WCnt) >= 0 Then
                    ' A full scan each round costs O(NCnt) plus O(ACnt) for the link pass, and
                    ' ties keep the lower point number.
                    If WMin = -1 OrElse NDist(WCnt) < NDist(WMin) Then WMin = WCnt
                End If
            Next

            '到達できる未確定の地点がなければGoalへのルートはない
            If WMin = -1 Then Exit Sub

            NFix(WMin) = True
            ' Once the goal is fixed its distance cannot shrink, so stopping here is enough; when
            ' Start equals Goal this happens in the first round with distance 0.
            If WMin = GoalNo Then Exit Do

            '確定した地点から出るリンクの先の距離を更新する
            For WCnt = 0 To ACnt - 1
                If LinkF(WCnt) = WMin Then
                    WNext = LinkT(WCnt)
                ElseIf Way = True AndAlso LinkT(WCnt) = WMin Then
                    WNext = LinkF(WCnt)
                Else
                    Continue For
                End If

                If NFix(WNext) = False Then
                    ' For example, with WMin at 3 and a link of 2, a neighbour that is unreached
                    ' or at 7 drops to 5 and records WMin as its predecessor.
                    If NDist(WNext) = -1 OrElse NDist(WMin) + Dist(WCnt) < NDist(WNext) Then
                        NDist(WNext) = NDist(WMin) + Dist(WCnt)
                        NPrev(WNext) = WMin
                    End If
                End If
            Next
        Loop

        'Goalから直前の地点をたどって地点数を数え，後ろから経路を埋める
        WNext = GoalNo
        ' Counting comes first so Route can be sized exactly; A-B-C gives RCnt of 3.
        Do While WNext <> -1
            RCnt = RCnt + 1
            WNext = NPrev(WNext)
        Loop

        Dim NodeName(NCnt - 1) As String '地点番号から地点名を引く
        For Each WName As String In NodeNo.Keys
            NodeName(NodeNo(WName)) = WName
        Next

        ReDim Route(RCnt - 1)
        WNext = GoalNo
        ' Filling from the end puts Start in Route(0) and Goal in Route(RCnt-1).
        For WCnt = RCnt - 1 To 0 Step -1
            Route(WCnt) = NodeName(WNext)
            WNext = NPrev(WNext)
        Next

        TDist = NDist(GoalNo)

    End Sub

End Class
