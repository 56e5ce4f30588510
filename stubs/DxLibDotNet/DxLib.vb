' Stand-in for DxLib's .NET wrapper, which needs Windows and DirectX: only what Baan calls. It draws
' nothing: each frame reads the held keys from a line of standard input and prints what was drawn.

Namespace DxLibDLL
    Public Module DX
        Public Const DX_SCREEN_BACK As Integer = -2
        Public Const DX_PLAYTYPE_BACK As Integer = 1
        Public Const DX_PLAYTYPE_LOOP As Integer = 3
        Public Const KEY_INPUT_ESCAPE As Integer = &H1
        Public Const KEY_INPUT_SPACE As Integer = &H39
        Public Const KEY_INPUT_UP As Integer = &HC8
        Public Const KEY_INPUT_LEFT As Integer = &HCB
        Public Const KEY_INPUT_RIGHT As Integer = &HCD
        Public Const KEY_INPUT_DOWN As Integer = &HD0

        Private ReadOnly fKeyNames As New Dictionary(Of Integer, String) From {
            {KEY_INPUT_ESCAPE, "ESCAPE"}, {KEY_INPUT_SPACE, "SPACE"}, {KEY_INPUT_UP, "UP"},
            {KEY_INPUT_LEFT, "LEFT"}, {KEY_INPUT_RIGHT, "RIGHT"}, {KEY_INPUT_DOWN, "DOWN"}}
        Private ReadOnly fGraphs As New List(Of (Name As String, W As Integer, H As Integer))
        Private ReadOnly fSounds As New List(Of String)
        Private ReadOnly fDrawn As New List(Of String)
        Private ReadOnly fRand As New Random
        Private fHeld As String() = {}
        Private fFrame As Integer

        ''' <summary>
        ''' These do nothing here, while DxLib sets up the window and screen mode or shuts the
        ''' library down.
        ''' </summary>
        Public Sub ChangeWindowMode(pFlag As Integer) : End Sub
        Public Sub SetGraphMode(pW As Integer, pH As Integer, pBits As Integer) : End Sub
        Public Sub SetMainWindowText(pText As String) : End Sub
        Public Sub SetDrawScreen(pScreen As Integer) : End Sub
        Public Sub DxLib_End() : End Sub

        Public Function DxLib_Init() As Integer
            fFrame = 0
            Return 0
        End Function

        ''' <summary>
        ''' Reads one line of held key names per frame, where DxLib handles window messages instead.
        ''' </summary>
        Public Function ProcessMessage() As Integer
            Dim vLine = Console.In.ReadLine()
            If vLine Is Nothing Then Return -1
            fHeld = vLine.Split(" "c)
            Return 0
        End Function

        Public Function CheckHitKey(pKey As Integer) As Integer
            ' A key code missing from fKeyNames throws here, while DxLib just reports the key as
            ' not pressed.
            Return If(fHeld.Contains(fKeyNames(pKey)), 1, 0)
        End Function

        Private Function LocalPath(pFile As String) As String
            Return pFile.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Public Function LoadGraph(pFile As String) As Integer
            Dim vPath = LocalPath(pFile)
            If Not File.Exists(vPath) Then Return -1
            Using oStream = File.OpenRead(vPath)
                Dim vInfo = ImageInfo.FromStream(oStream).Value
                fGraphs.Add((Path.GetFileName(vPath), vInfo.Width, vInfo.Height))
            End Using
            Return fGraphs.Count
        End Function

        Public Function GetGraphSize(pHandle As Integer, ByRef pW As Integer, ByRef pH As Integer) As Integer
            If pHandle < 1 OrElse pHandle > fGraphs.Count Then Return -1
            pW = fGraphs(pHandle - 1).W : pH = fGraphs(pHandle - 1).H
            Return 0
        End Function

        ''' <summary>
        ''' Nothing is drawn: the image name and position are recorded for ScreenFlip to print.
        ''' </summary>
        Public Sub DrawGraph(pX As Integer, pY As Integer, pHandle As Integer, pTrans As Integer)
            If pHandle > 0 AndAlso pHandle <= fGraphs.Count Then fDrawn.Add($"{fGraphs(pHandle - 1).Name}@{pX},{pY}")
        End Sub

        Public Function GetColor(pR As Integer, pG As Integer, pB As Integer) As UInteger
            Return CUInt(pR << 16 Or pG << 8 Or pB)
        End Function

        Public Sub DrawString(pX As Integer, pY As Integer, pText As String, pColor As UInteger)
            fDrawn.Add($"""{pText}""")
        End Sub

        Public Sub ClearDrawScreen()
            fDrawn.Clear()
        End Sub

        ''' <summary>
        ''' Prints the frame number and that frame's recorded draws instead of showing the back
        ''' screen.
        ''' </summary>
        Public Sub ScreenFlip()
            fFrame += 1
            Console.WriteLine(String.Join(" ", fDrawn.Prepend(fFrame.ToString())))
        End Sub

        Public Function LoadSoundMem(pFile As String) As Integer
            Dim vPath = LocalPath(pFile)
            If Not File.Exists(vPath) Then Return -1
            fSounds.Add(Path.GetFileName(vPath))
            Return fSounds.Count
        End Function

        Public Sub PlaySoundMem(pHandle As Integer, pType As Integer)
            If pHandle > 0 AndAlso pHandle <= fSounds.Count Then Console.WriteLine("play " & fSounds(pHandle - 1))
        End Sub

        Public Function GetRand(pMax As Integer) As Integer
            Return fRand.Next(pMax + 1)
        End Function

        Public Function GetNowCount() As Integer
            Return Environment.TickCount
        End Function

        Public Sub WaitTimer(pTime As Integer)
            Threading.Thread.Sleep(pTime)
        End Sub
    End Module
End Namespace
