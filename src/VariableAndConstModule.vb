''' <summary>
''' Holds the program-wide state and constants that every module reads and writes directly: the mode
''' code Func, image and sound handles, the flower and seed pools, frame counters and the screen
''' rectangle. Flags are Integers compared with DTRUE and DFALSE.
''' </summary>
Module VariableAndConstModule

#Region "変数"
    '変数
    Public WindowMode As Integer
    Public sTitle As String
    ''' <summary>
    ''' Read once per frame by Main's Select, so a handler's change takes effect on the next frame.
    ''' </summary>
    Public Func As Integer

    '画像
    Public hMyChara As Integer
    Public hSeed As Integer
    Public hFlower(2) As Integer          '配列変数
    Public hTitle As Integer

    '音源
    Public hsBGM As Integer
    Public hsBang As Integer

    'オブジェクト
    Public oMyChara As MyChara
    ''' <summary>
    ''' Both pool bounds are inclusive, so each pool has MAX + 1 slots; Nothing marks a free one.
    ''' </summary>
    Public oFlower(FLOWERS_MAX) As Flower   '配列変数　オブジェクトリスト
    Public oSeed(SEEDS_MAX) As Seed   '配列変数　オブジェクトリスト


    '管理用
    Public oFPS As FPSControl.FPSCtrl
    ''' <summary>
    ''' Frames played since PlayInit, shown as whole seconds at game over.
    ''' </summary>
    Public vTime As Integer
    Public vPopTime As Integer
    Public vPush As Integer

#End Region

#Region "定数"
    '定数
    Public Const SCREEN_X As Integer = 0
    Public Const SCREEN_Y As Integer = 0
    Public Const SCREEN_W As Integer = 640
    Public Const SCREEN_H As Integer = 480

    '真偽
    Public Const DTRUE As Integer = 1
    Public Const DFALSE As Integer = 0

    '働き
    Public Const FUNC_INIT As Integer = 0
    Public Const FUNC_TITLE As Integer = 100
    Public Const FUNC_PLAYINIT As Integer = 150
    Public Const FUNC_MAIN As Integer = 200
    Public Const FUNC_GAMEOVER As Integer = 300
    Public Const FUNC_QUIT As Integer = 400


    '制限
    Public Const FLOWERS_MAX As Integer = 500
    Public Const SEEDS_MAX As Integer = 2000

    '方向
    Public Const DIR_UP As Integer = 0
    Public Const DIR_RIGHT As Integer = 1
    Public Const DIR_DOWN As Integer = 2
    Public Const DIR_LEFT As Integer = 3

#End Region

End Module
