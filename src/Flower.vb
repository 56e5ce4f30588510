Public Class Flower

#Region "メンバ変数"
    Inherits Sprite

    Private fCount As Integer
#End Region

#Region "コンストラクタ"

    Public Sub New(pX As Integer, pY As Integer)
        X = pX : Y = pY
        Handle = hFlower(0)
    End Sub

#End Region

#Region "メソッド"
    ''' <summary>
    ''' Grows one frame: a new stage each second. Returns DTRUE when the flower bursts.
    ''' </summary>
    Public Function Grow() As Integer
        fCount += 1
        If fCount Mod 60 <> 0 Then Return DFALSE
        If fCount \ 60 > 2 Then Return DTRUE

        Handle = hFlower(fCount \ 60)
        Return DFALSE
    End Function

#End Region
End Class
