''' <summary>
''' Runs the whole game through Main with scripted input. Keys hands the stub one line of held keys
''' for each frame, and Run captures every printed frame line and play line. The tests then check
''' that output and the game's shared module state. The optional hook lets a test change game state
''' just before a given frame's line is read.
''' </summary>
Public Class GameTests

    ''' <summary>
    ''' Gives Main one line of held keys a frame, calling pHook with the line's index first.
    ''' </summary>
    Private Class Keys
        Inherits TextReader

        Private ReadOnly fLines As String(), fHook As Action(Of Integer)
        Private fLine As Integer

        Public Sub New(pLines As IEnumerable(Of String), pHook As Action(Of Integer))
            fLines = pLines.ToArray() : fHook = pHook
        End Sub

        Public Overrides Function ReadLine() As String
            ' Returning Nothing after the last line makes the stub's ProcessMessage give -1, which
            ' ends Main.
            If fLine = fLines.Length Then Return Nothing
            ' The hook runs before the line is handed out, so its argument is the index of the
            ' frame about to be read.
            fHook?.Invoke(fLine)
            fLine += 1
            Return fLines(fLine - 1)
        End Function
    End Class

    Private Shared Function Run(pLines As IEnumerable(Of String), Optional pHook As Action(Of Integer) = Nothing) As String()
        Dim oOut As New StringWriter
        Console.SetIn(New Keys(pLines, pHook)) : Console.SetOut(oOut)
        Main()
        Return oOut.ToString().Split(vbLf, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Blank(pCount As Integer) As String()
        Return Enumerable.Repeat("", pCount).ToArray()
    End Function

    <Fact>
    Public Sub TitleShowsAndEscapeOrEndOfInputEnds()
        ' With ESCAPE as the third line, output stops at frame 3 although two lines remain. Two
        ' blank lines end at frame 2 when input runs out.
        Assert.Equal("3 title.png@0,0", Run({"", "", "ESCAPE", "", ""}).Last())
        Assert.Equal("2 title.png@0,0", Run(Blank(2)).Last())
    End Sub

    <Fact>
    Public Sub SpaceStartsAndArrowsMoveThePlayerOnScreen()
        Dim vOut = Run(Blank(2).Append("SPACE").Concat(Enumerable.Repeat("RIGHT UP", 121)))

        Assert.Contains("5 mychara.png@308,444", vOut)
        ' At 121 frames of 4 pixels, the player would pass both edges, so it rests at the right
        ' edge (SCREEN_W - 32) and at the top (0).
        Assert.Equal(SCREEN_W - 32, CInt(oMyChara.X)) : Assert.Equal(0, CInt(oMyChara.Y))
        Assert.Equal(4, oFlower.Count(Function(o) o IsNot Nothing))
    End Sub

    <Fact>
    Public Sub FlowerGrowsAndBurstsIntoSeedsThatFlyOffScreen()
        Dim vOut = Run(Blank(2).Append("SPACE").Concat(Blank(380)),
                       Sub(pLine)
                           vPopTime = 0
                           If pLine = 4 Then FlowerPop(100, 100)
                       End Sub)
        Dim vBang = Array.IndexOf(vOut, "play bang.wav")

        ' Grow switches to stage 1 at frame 60 and stage 2 at frame 120, and it bursts at 180,
        ' since 180 \ 60 = 3 > 2. So flower1 appears first, then flower2, then the bang.
        Assert.True(vBang > Array.FindIndex(vOut, Function(l) l.Contains("flower2.png")))
        Assert.True(Array.FindIndex(vOut, Function(l) l.Contains("flower2.png")) > Array.FindIndex(vOut, Function(l) l.Contains("flower1.png")))
        ' Splitting on the seed marker gives one more piece than there are seeds, so four seeds
        ' must be drawn in the frame after the bang.
        Assert.Equal(4, vOut(vBang + 1).Split(" seed.png@").Length - 1)
        Assert.DoesNotContain("seed.png", vOut.Last())
        Assert.All(oSeed, Sub(o) Assert.Null(o))
        Assert.All(oFlower, Sub(o) Assert.Null(o))
    End Sub

    <Fact>
    Public Sub SeedOnPlayerEndsGameAndSpaceReplaysClean()
        Dim vOut = Run(Blank(2).Append("SPACE").Concat(Blank(20)).Concat({"SPACE", "SPACE", "", "SPACE", ""}),
                       Sub(pLine)
                           ' A seed placed 30 pixels above the player meets it at once, so the
                           ' game ends with 0 SEC.
                           If pLine = 4 Then SeedPop(oMyChara.X, oMyChara.Y - 30)
                       End Sub)

        Assert.Contains(vOut, Function(l) l.EndsWith("""GAME OVER"" ""0 SEC"""))
        ' The later SPACE presses lead from game over back into play, so state is fresh again:
        ' vTime is 0 and the player is back at 304,448.
        Assert.Equal(FUNC_MAIN, Func) : Assert.Equal(0, vTime)
        Assert.Equal(304, CInt(oMyChara.X)) : Assert.Equal(448, CInt(oMyChara.Y))
        Assert.All(oSeed, Sub(o) Assert.Null(o))
    End Sub

    <Fact>
    Public Sub FullPoolsGiveMinusOneAndPopNothing()
        ' Fills only 0 to MAX - 1, leaving each array's last slot empty. The -1 results expected
        ' below show that the ID searches stop before that slot.
        For i = 0 To SEEDS_MAX - 1 : oSeed(i) = New Seed(0, 0, DIR_UP) : Next
        For i = 0 To FLOWERS_MAX - 1 : oFlower(i) = New Flower(0, 0) : Next

        SeedPop(5, 5) : FlowerPop(5, 5)

        Assert.Equal(-1, SeedID()) : Assert.Equal(-1, FlowerID())
        Assert.DoesNotContain(oSeed, Function(o) o IsNot Nothing AndAlso o.X = 5)
        Assert.DoesNotContain(oFlower, Function(o) o IsNot Nothing AndAlso o.X = 5)
        ' Empties the pools so that later tests, which share these globals, start clean.
        Array.Clear(oSeed) : Array.Clear(oFlower)
    End Sub

    <Fact>
    Public Sub MoveFlagsOutAtEachEdgeAndReviseKeepsOnScreen()
        For Each v In {(-321, 0), (321, 0), (0, -241), (0, 241)}
            Dim oEdge As New Sprite With {.X = 320, .Y = 240}
            ' From 320,240, a half step stays inside the screen. A full step lands one pixel past
            ' an edge, for example at x = -1 or x = 641.
            oEdge.Move(v.Item1 \ 2, v.Item2 \ 2)
            Assert.Equal(DFALSE, oEdge.Out)
            oEdge.Move(v.Item1, v.Item2)
            Assert.Equal(DTRUE, oEdge.Out)
        Next

        Dim oKept As New Sprite With {.Revise = DTRUE}
        oKept.Move(-5, 700)
        ' With Revise set and a start at 0,0, x clamps from -5 to 0 and y from 700 to SCREEN_H
        ' itself.
        Assert.Equal(0, CInt(oKept.X)) : Assert.Equal(SCREEN_H, CInt(oKept.Y))
    End Sub

End Class
