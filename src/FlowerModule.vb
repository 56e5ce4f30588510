''' <summary>
''' Keeps a fixed pool of flowers in oFlower. FlowerPop puts a new flower in the first free slot.
''' FlowerMain, run once a frame, grows each live flower and then draws those still alive. A flower
''' that bursts plays the bang sound, scatters seeds from its position through SeedPop, and frees
''' its slot for reuse.
''' </summary>
Module FlowerModule

#Region "手続き"
    Public Sub FlowerPop(pX As Integer, pY As Integer)
        Dim id As Integer

        id = FlowerID()
        ' When every slot is taken, the pop is dropped without any signal.
        If id <> -1 Then
            oFlower(id) = New Flower(pX, pY)
        End If
    End Sub

    Public Sub FlowerMain()

        FlowerMove()
        FlowerDraw()

    End Sub

    Public Sub FlowerMove()
        For i = 0 To FLOWERS_MAX - 1
            If oFlower(i) IsNot Nothing Then
                '成長、破裂
                If oFlower(i).Grow() = DTRUE Then
                    PlaySoundMem(hsBang, DX_PLAYTYPE_BACK)
                    SeedPop(oFlower(i).X, oFlower(i).Y)
                    oFlower(i) = Nothing
                End If
            End If
        Next
    End Sub

    Public Sub FlowerDraw()
        For i = 0 To FLOWERS_MAX - 1
            If oFlower(i) IsNot Nothing Then
                oFlower(i).Draw()
            End If
        Next
    End Sub
#End Region

#Region "関数"
    ''' <summary>
    ''' Returns the first free slot in 0 to FLOWERS_MAX - 1, or -1 when all are taken.
    ''' </summary>
    Public Function FlowerID() As Integer
        Return Array.IndexOf(oFlower, Nothing, 0, FLOWERS_MAX)
    End Function
#End Region

End Module
