''' <summary>
''' Noise for the NB (and BN) signals of BIN_ResponseBox. It exists in no file of the first commit;
''' written from its callers: GetRandomArray draws one noise per trial (random phases of the
''' components spaced 1/duration apart), and every piece of that trial, in both ears, is built from
''' that one draw by TimeShiftedBandOfNoise, so the pieces differ only by their time shift.
''' </summary>
Public Class BIN_NoiseGeneration
    Inherits System.Windows.Forms.Form

    Public Shared RandomPhases() As Double = {0.0}

    ''' <summary>
    ''' Draws the random phases of one noise of Duration seconds: one per component k/Duration Hz
    ''' up to SamplingRate/2.
    ''' </summary>
    Public Sub GetRandomArray(ByVal SamplingRate As Double, ByVal Duration As Double)
        Randomize()
        ReDim RandomPhases(Int(SamplingRate * Duration / 2))
        For k As Integer = 1 To RandomPhases.Length - 1
            RandomPhases(k) = 2 * Math.PI * Rnd()
        Next
        InitialChoiceIA.CounterForNoiseGenerator += 1
    End Sub

    ''' <summary>
    ''' Returns Int(Duration*SamplingRate)+1 samples (index 0 stays 0, as in the tone pieces) of the
    ''' band CentreFrequency ± Bandwidth/2 of the noise last drawn by GetRandomArray, its time
    ''' moved by TimeShift seconds as the tone's is (t + TimeShift). The band is the same for "CON"
    ''' and "FRO"; the level is set afterwards by the caller.
    ''' </summary>
    Public Function TimeShiftedBandOfNoise(ByVal SamplingRate As Double, ByVal CentreFrequency As Double, ByVal TimeShift As Double, _
                                           ByVal Duration As Double, ByVal NoiseType As String, ByVal Bandwidth As Double) As Double()
        Dim te As Integer = Int(Duration * SamplingRate)
        Dim sw(te) As Double
        If RandomPhases.Length < 2 Then GetRandomArray(SamplingRate, Duration)
        Dim kLow As Integer = Math.Max(1, CInt(Math.Ceiling((CentreFrequency - Bandwidth / 2) * Duration)))
        Dim kHigh As Integer = Math.Min(RandomPhases.Length - 1, CInt(Math.Floor((CentreFrequency + Bandwidth / 2) * Duration)))
        For k As Integer = kLow To kHigh
            Dim f As Double = k / Duration
            For n As Integer = 1 To te
                sw(n) += Math.Sin(2 * Math.PI * f * (n / SamplingRate + TimeShift) + RandomPhases(k))
            Next
        Next
        Return sw
    End Function
End Class
