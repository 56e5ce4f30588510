' Drives the game as a DxLib frame loop: after one-time window setup, each frame clears the back
' buffer, loads resources on first use, runs the handler picked by the global mode code Func and
' flips the buffer. Handlers set Func to choose the next frame's handler, cycling title, play
' setup, play, game over and back to title, or ending the loop with FUNC_QUIT.
Imports DxLibDLL.DX

Module MainAtDxLibdotNet

#Region "手続き"
    Public Sub Main()
#Region "初期化"
        ChangeWindowMode(WindowMode)
        SetGraphMode(SCREEN_W, SCREEN_H, 16)
        SetMainWindowText(sTitle)

        'ここにDirectXの初期化関数を実装する。
        If DxLib_Init() = -1 Then
            ' On failure both the loop and Quit are skipped.
            Exit Sub
        End If

        SetDrawScreen(DX_SCREEN_BACK)

        Func = FUNC_INIT
#End Region

#Region "モード管理"
        Do While ProcessMessage() <> -1
            ClearDrawScreen()
            LoadModule()

#Region "処理"
            Select Case Func
                Case FUNC_INIT
                    ' This only forwards to FUNC_TITLE on the first frame.
                    Func = FUNC_TITLE
                Case FUNC_TITLE
                    TitleModule()
                Case FUNC_PLAYINIT
                    PlayInit()
                Case FUNC_MAIN
                    MainModule()
                Case FUNC_GAMEOVER
                    GameOverModule()
                Case FUNC_QUIT
                ' This skips the final ScreenFlip and goes straight on to Quit.
                Exit Do
            End Select
#End Region

            ScreenFlip()
        Loop
#End Region

        Quit()
    End Sub

    Public Sub Quit()
        DxLib_End()
    End Sub
#End Region

#Region "モジュール化"

    ''' <summary>
    ''' oFPS doubles as the loaded flag, so the assets load and the music starts only on the first
    ''' frame.
    ''' </summary>
    Private Sub LoadModule()
        If oFPS Is Nothing Then
            hTitle = LoadGraph("img\title.png")
            hMyChara = LoadGraph("img\mychara.png")
            hSeed = LoadGraph("img\seed.png")
            For i = 0 To 2
                hFlower(i) = LoadGraph("img\flower" & i & ".png")
            Next
            hsBGM = LoadSoundMem("snd\bgm.wav")
            hsBang = LoadSoundMem("snd\bang.wav")
            PlaySoundMem(hsBGM, DX_PLAYTYPE_LOOP)

            oFPS = New FPSControl.FPSCtrl
        End If

        oFPS.Wait(60)
    End Sub

    Private Sub TitleModule()
        DrawGraph(0, 0, hTitle, DTRUE)

        If PushSpace() = DTRUE Then Func = FUNC_PLAYINIT
        If CheckHitKey(KEY_INPUT_ESCAPE) = 1 Then Func = FUNC_QUIT
    End Sub

    Private Sub PlayInit()
        '変数初期化（再プレイ対応)
        vTime = 0
        vPopTime = 0
        vPush = DFALSE
        ' Places the player at ((640 - 32) \ 2, 480 - 32), that is (304, 448).
        oMyChara = New MyChara((SCREEN_W - 32) \ 2, SCREEN_H - 32)
        Array.Clear(oFlower) : Array.Clear(oSeed)
        '変数初期化（再プレイ非対応)

        Func = FUNC_MAIN
    End Sub

    Private Sub MainModule()
        vTime += 1
        vPopTime += 1
        ' A flower pops every 30 frames at a random spot; GetRand(608) gives an X from 0 to 608.
        If vPopTime >= 30 Then
            vPopTime = 0
            FlowerPop(GetRand(SCREEN_W - 32), GetRand(SCREEN_H - 32))
        End If

        ' All moves happen before the hit test, and the player is drawn after the pools so it
        ' stays on top.
        oMyChara.MoveEx()
        FlowerMain()
        SeedMain()
        oMyChara.Draw()

        '当たり判定
        For Each oS In oSeed
            ' Strict comparisons mean edges that only touch do not hit: a seed at X 100 of Width
            ' 16 and the player at X 116 give 116 < 116, which is false.
            If oS IsNot Nothing AndAlso oS.X < oMyChara.X + oMyChara.Width AndAlso oMyChara.X < oS.X + oS.Width _
                AndAlso oS.Y < oMyChara.Y + oMyChara.Height AndAlso oMyChara.Y < oS.Y + oS.Height Then
                Func = FUNC_GAMEOVER
            End If
        Next
    End Sub

    Private Sub GameOverModule()
        FlowerDraw()
        SeedDraw()
        oMyChara.Draw()
        DrawString(270, 220, "GAME OVER", GetColor(255, 255, 255))
        DrawString(270, 240, vTime \ 60 & " SEC", GetColor(255, 255, 255))

        ' vPush stays DTRUE while SPACE is held, so holding it here does not skip past the title
        ' into a new game.
        If PushSpace() = DTRUE Then Func = FUNC_TITLE
    End Sub

    ''' <summary>
    ''' Returns DTRUE only on the frame that SPACE is pressed: vPush holds it until it is let go.
    ''' </summary>
    Private Function PushSpace() As Integer
        If CheckHitKey(KEY_INPUT_SPACE) = 0 Then
            vPush = DFALSE
        ElseIf vPush = DFALSE Then
            vPush = DTRUE
            Return DTRUE
        End If

        Return DFALSE
    End Function

#End Region

End Module
