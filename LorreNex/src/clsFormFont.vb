''' <summary>
''' clsShared makes one of these for its callers; nothing calls a member of it yet.
''' </summary>
Public Class clsFormFont
End Class
