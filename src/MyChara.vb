''' <summary>
''' Player sprite. MoveEx moves it 4 pixels on an axis for each held arrow key, so opposite keys
''' cancel out. Setting Revise to DTRUE keeps it on screen.
''' </summary>
Public Class MyChara

#Region "メンバ変数"
    Inherits Sprite
#End Region

#Region "コンストラクタ"

    Public Sub New(pX As Integer, pY As Integer)
        X = pX : Y = pY
        Handle = hMyChara
        Revise = DTRUE
    End Sub

#End Region

#Region "メソッド"
    Public Sub MoveEx()
        Dim vVX, vVY As Integer

        If CheckHitKey(KEY_INPUT_LEFT) = 1 Then vVX -= 4
        If CheckHitKey(KEY_INPUT_RIGHT) = 1 Then vVX += 4
        If CheckHitKey(KEY_INPUT_UP) = 1 Then vVY -= 4
        If CheckHitKey(KEY_INPUT_DOWN) = 1 Then vVY += 4

        Call Move(vVX, vVY)
    End Sub

#End Region
End Class
