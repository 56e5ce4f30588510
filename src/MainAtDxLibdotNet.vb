Imports DxLibDLL.DX

Module MainAtDxLibdotNet

#Region "手続き"
    Public Sub Main()
#Region "初期化"
        ' Window and graphics modes are set before DxLib_Init, because DxLib reads them at
        ' initialization.
        ChangeWindowMode(WindowMode)
        SetGraphMode(640, 480, 16)
        SetMainWindowText(sTitle)

        'ここにDirectXの初期化関数を実装する。
        If DxLib_Init() = -1 Then
            ' On failure both the loop and Quit are skipped.
            Exit Sub
        End If

        ' Each frame is cleared and then shown by ScreenFlip, so every stage must redraw
        ' everything it shows.
        SetDrawScreen(DX_SCREEN_BACK)

        Func = 0
#End Region

#Region "モード管理"
        Do While ProcessMessage() <> -1
            ClearDrawScreen()
            LoadModule()

#Region "処理"
            Select Case Func
                Case FUNC_INIT
                    ' This only forwards to FUNC_TITLE (100) on the first frame.
                    Func = 100
                Case FUNC_TITLE
                    TitleModule()
                Case FUNC_PLAYINIT
                    PlayInit()
                Case FUNC_MAIN
                    MainModule()
                Case FUNC_GAMEOVER
                    GameOverMotule()
                Case FUNC_QUIT
                ' Leaves before ScreenFlip, so this frame is never shown.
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

    Private Sub PlayInit()
        '変数初期化（再プレイ対応)
        vTime = 0
        vPopTime = 0
        vPush = 0
        '変数初期化（再プレイ非対応)

        Func = 200
    End Sub

#End Region

End Module
