' Holds an image handle, a position in doubles and a size read from the image, and moves it within
' the rectangle at SCREEN_X, SCREEN_Y that is SCREEN_W by SCREEN_H. Move adds a velocity, then
' either clamps the sprite back inside when Revise is DTRUE or raises Out. Set Handle before
' moving, since Width and Height come from it.
Imports DxLibDLL.DX

Public Class Sprite
#Region "メンバ変数"
    Private fHandle As Integer
    Private fX, fY As Double
    Private fW, fH As Double
    Private fHosei As Integer
    Private fOut As Integer
#End Region

#Region "コンストラクタ"

#End Region

#Region "メソッド"
    Public Sub Draw()
        DrawGraph(CInt(fX), CInt(fY), fHandle, DTRUE)
    End Sub

    ''' <summary>
    ''' Out is never cleared here. A sprite 16 wide at X 623 moving +3 reaches 626, and 626 + 16
    ''' &gt; 640 raises Out, so crossing an edge at all counts.
    ''' </summary>
    Public Sub Move(pVX As Double, pVY As Double)
        fX += pVX : fY += pVY

        '補正
        If fX < SCREEN_X Then
            If fHosei = DTRUE Then
                fX = SCREEN_X
            Else
                fOut = DTRUE
            End If
        End If

        If fX + fW > SCREEN_X + SCREEN_W Then
            fOut = DTRUE
            If fHosei = DTRUE Then
                fX = SCREEN_X + SCREEN_W - fW
            End If
        End If

        If fY < SCREEN_Y Then
            fOut = DTRUE
            If fHosei = DTRUE Then
                fY = SCREEN_Y
            End If
        End If

        If fY + fH > SCREEN_Y + SCREEN_H Then
            fOut = DTRUE
            If fHosei = DTRUE Then
                fY = SCREEN_Y + SCREEN_H - fH
            End If
        End If

    End Sub
#End Region

#Region "プロパティ"
    Public Property Handle()
        Set(value)
            fHandle = value
            ' GetGraphSize fills fW and fH from the image.
            GetGraphSize(fHandle, fW, fH)
        End Set
        Get
            Handle = fHandle
        End Get
    End Property

    Public Property X()
        Set(value)
            fX = value
        End Set
        Get
            X = fX
        End Get
    End Property

    Public Property Y()
        Set(value)
            fY = value
        End Set
        Get
            Y = fY
        End Get
    End Property

    Public ReadOnly Property Width()
        Get
            Width = fW
        End Get
    End Property

    Public ReadOnly Property Height()
        Get
            Height = fH
        End Get
    End Property

    Public Property Revise()
        Set(value)
            fHosei = value
        End Set
        Get
            Revise = fHosei
        End Get
    End Property

    Public ReadOnly Property Out()
        Get
            Out = fOut
        End Get
    End Property
#End Region

End Class
