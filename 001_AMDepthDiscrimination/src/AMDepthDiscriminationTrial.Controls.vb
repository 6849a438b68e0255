Imports System.Math
Imports System.Media
Imports Microsoft.DirectX.DirectSound

Partial Public Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form
    '---------------------------------------------------------------------------------------------------------------------
    '   ==============================================             variables                          ================================================================
    '---------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' SignalGroupBox is Public, unlike its neighbours, so code outside this assembly can reach it;
    ''' narrowing it to Friend could break such callers.
    ''' </summary>
    Public WithEvents SignalGroupBox As GroupBox
    ''' <summary>
    ''' SignalFrequencyLabel is Private, so only this class can refer to it, while the other Friend
    ''' controls are visible across the assembly.
    ''' </summary>
    Private WithEvents SignalFrequencyLabel As Label
End Class
