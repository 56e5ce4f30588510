Namespace FPSControl
    Public Class FPSCtrl

#Region "メンバ変数"
        Private fLast As Integer
#End Region

#Region "メソッド"
        ''' <summary>
        ''' Waits out what is left of this frame at pFPS frames a second.
        ''' </summary>
        Public Sub Wait(pFPS As Integer)
            Dim vLeft As Integer

            vLeft = 1000 \ pFPS - (GetNowCount() - fLast)
            If vLeft > 0 Then WaitTimer(vLeft)
            fLast = GetNowCount()
        End Sub
#End Region

    End Class
End Namespace
