''' <summary>
''' Manages the global seed pool oSeed, where Nothing marks a free slot: SeedPop fills slots, and
''' SeedMain moves and then draws each live seed every frame, freeing those that leave the screen.
''' </summary>
Module SeedModule

#Region "手続き"
    Public Sub SeedPop(pX As Integer, pY As Integer)
        Dim i, id As Integer

        ' One seed per direction code 0 to 3 starts from the same point; when the pool is full,
        ' that direction is skipped.
        For i = 0 To 3
            id = SeedID()
            If id <> -1 Then
                oSeed(id) = New Seed(pX, pY, i)
            End If
        Next
    End Sub

    Public Sub SeedMain()

        SeedMove()
        SeedDraw()

    End Sub

    Public Sub SeedMove()
        For i = 0 To SEEDS_MAX - 1
            If oSeed(i) IsNot Nothing Then
                oSeed(i).MoveEx()

                '画面外判定、削除
                If oSeed(i).Out = DTRUE Then
                    oSeed(i) = Nothing
                End If
            End If
        Next
    End Sub

    Public Sub SeedDraw()
        For i = 0 To SEEDS_MAX - 1
            If oSeed(i) IsNot Nothing Then
                oSeed(i).Draw()
            End If
        Next
    End Sub
#End Region

#Region "関数"
    ''' <summary>
    ''' Returns the first free slot in 0 to SEEDS_MAX - 1, or -1 when all are taken. Callers must
    ''' check for -1.
    ''' </summary>
    Public Function SeedID() As Integer
        Dim i, id As Integer

        id = -1

        For i = 0 To SEEDS_MAX - 1
            If oSeed(i) Is Nothing Then
                id = i
                Exit For
            End If
        Next

        Return id
    End Function
#End Region

End Module
