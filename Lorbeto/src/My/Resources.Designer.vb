Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The library's resources: the default splash picture (a blank placeholder) and the header of
    '''  translation templates.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Lorbeto.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DefaultSplash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DefaultSplash"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TranslationHeader() As String
            Get
                Return ResourceManager.GetString("TranslationHeader")
            End Get
        End Property
    End Module
End Namespace
