''' <summary>
''' A sprite that moves in a straight line at 3 pixels per frame in one of four directions, fixed in
''' the constructor from a DIR_ code, with MoveEx applying that velocity through Sprite.Move; any
''' other code leaves it still.
''' </summary>
Public Class Seed

#Region "メンバ変数"
    Inherits Sprite

    Private fVX, fVY As Integer
#End Region

#Region "コンストラクタ"

    Public Sub New(pX As Integer, pY As Integer, pDir As Integer)
        X = pX : Y = pY
        Handle = hSeed
        Select Case pDir
            Case DIR_UP
                fVX = 0 : fVY = -3
            Case DIR_DOWN
                fVX = 0 : fVY = +3
            Case DIR_LEFT
                fVX = -3 : fVY = 0
            Case DIR_RIGHT
                fVX = +3 : fVY = 0
        End Select
    End Sub

#End Region

#Region "メソッド"
    Public Sub MoveEx()
        Call Move(fVX, fVY)
    End Sub

#End Region
End Class
