Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The files ExtraFunctionsROEX writes into the MELTENOR folder when they are missing: the roex
    ''' fitting program (the stand-in built from stubs\roex) and its ELC table (outer and middle ear
    ''' correction, dB re 1 kHz, from the 100-phon equal-loudness contour).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Resource1

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("MELTENOR.Resource1", GetType(Resource1).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property ROEX3_CALRELIN() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ROEX3_CALRELIN"), Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ELC() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ELC"), Byte())
            End Get
        End Property
    End Class
End Namespace
