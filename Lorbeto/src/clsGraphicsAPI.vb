' Reports window measurements read from System.Windows.Forms.SystemInformation: vertical scroll
' bar width, caption height, frame border width and menu height. Each function reads the current
' system setting on every call, so no state is shared between members.
Imports System.Windows.Forms
Namespace Lorbeto
Public Class clsGraphicsAPI

    Public Sub LockWindowUpdate(ByVal hWndLock As Integer, Optional UseBeginUpdateInstead As Boolean = True)

    End Sub


    Public Function vScrollBarWidth() As Integer
        Return System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
    End Function

    Public Function WindowTitleHeight() As Integer
        Return System.Windows.Forms.SystemInformation.CaptionHeight
    End Function

    Public Function hWindowFrameWidth() As Integer
        Return System.Windows.Forms.SystemInformation.FrameBorderSize.Width
    End Function

    Public Function WindowMenuHeight(frm As System.Windows.Forms.Form) As Integer
        Return SystemInformation.MenuHeight

    End Function

End Class
End Namespace
