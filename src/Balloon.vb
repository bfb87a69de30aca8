''' <summary>
''' Shows and hides the balloon of a tray NotifyIcon and reports its clicks and closing, through
''' the icon's own ShowBalloonTip, BalloonTipClicked and BalloonTipClosed.
''' </summary>
Public Module Balloon

    Public Enum BalloonMessageTypes
        Info = ToolTipIcon.Info
        [Error] = ToolTipIcon.Error
    End Enum

    ''' <summary>
    ''' Raises BallonClicked when the hooked icon's balloon is clicked and BallonHidden when it
    ''' closes.
    ''' </summary>
    Public Class NotifyIconBalloon
        Public Event BallonClicked()
        Public Event BallonHidden()

        Friend Sub New(ByVal notifyIcon As NotifyIcon)
            AddHandler notifyIcon.BalloonTipClicked, Sub() RaiseEvent BallonClicked()
            AddHandler notifyIcon.BalloonTipClosed, Sub() RaiseEvent BallonHidden()
        End Sub
    End Class

    Public Function HookBalloonEvents(ByVal notifyIcon As NotifyIcon) As NotifyIconBalloon
        Return New NotifyIconBalloon(notifyIcon)
    End Function

    Public Sub DisplayBalloon(ByVal notifyIcon As NotifyIcon, ByVal caption As String, ByVal text As String, ByVal type As BalloonMessageTypes)
        ' 30 seconds is the longest a balloon may stay; frmMain's Timer2 hides it sooner.
        notifyIcon.ShowBalloonTip(30000, caption, text, CType(type, ToolTipIcon))
    End Sub

    Public Sub HideBalloon(ByVal notifyIcon As NotifyIcon)
        ' Taking the icon out of the notification area and putting it back closes its balloon.
        notifyIcon.Visible = False
        notifyIcon.Visible = True
    End Sub

End Module
