Option Strict On
Option Explicit On

Namespace My.Resources

    'The pictures of the launcher (menu strip and panel backgrounds); the pictures themselves are
    'not in the first commit, so Resources.resx points both at the blank placeholder art/blank.png.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Psychoacoustics.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Obraz3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Obraz3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UCHO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UCHO", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
