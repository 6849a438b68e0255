''' <summary>
''' The additional signal for the opposite ear, written from Trial's callers: its parameters, the
''' level limits the entry boxes are checked against, and for each signal type a routine that shows
''' and labels the boxes of Trial that the type uses (the same boxes the .in loader shows).
''' </summary>
Public Module AddSigs

    Public LowCutoffFrequencyOfBandOfNoise, HighCutoffFrequencyOfBandOfNoise, LevelOfBandOfNoise As Double
    Public AMRateOfAddedNoise, AMDepthOfAddedNoise As Double
    Public LevelOfPinkNoise As Double
    Public CarrierFrequencyOfAddedTone, LevelOfAddedTone As Double
    Public AMRateOfAddedTone, AMDepthOfAddedTone As Double
    Public FMRateOfAddedTone, FrequencyDeviationOfAddedTone As Double

    ' The limits follow the calibration: noises up to the noise maximum, tones within the sine range.
    Public ReadOnly Property MaxLevelForAddedNoiseSignals As Double
        Get
            Return SWPTC_MAIN.MaxLevelForNoise
        End Get
    End Property
    Public ReadOnly Property MaxLevelForAddedToneSignals As Double
        Get
            Return SWPTC_MAIN.MaxLevelForSine
        End Get
    End Property
    Public ReadOnly Property MinLevelForAddedToneSignals As Double
        Get
            Return SWPTC_MAIN.MinLevelForSine
        End Get
    End Property

    ''' <summary>
    ''' Shows the first Names.Length label and box pairs of Trial with these label texts and hides
    ''' the rest; the boxes stay read-only until hovered.
    ''' </summary>
    Private Sub ShowBoxes(ByVal ParamArray Names() As String)
        Dim Labels() As Label = {Trial.AddSigsLabel1, Trial.AddSigsLabel2, Trial.AddSigsLabel3, Trial.AddSigsLabel4, Trial.AddSigsLabel5, Trial.AddSigsLabel6, Trial.AddSigsLabel7}
        Dim Boxes() As TextBox = {Trial.AddSigSTextBox1, Trial.AddSigsTextBox2, Trial.AddsigsTextBox3, Trial.AddSigsTextBox4, Trial.AddsigsTextBox5, Trial.AddsigsTextBox6, Trial.AddSigsTextBox7}
        For i As Integer = 0 To 6
            Labels(i).Visible = i < Names.Length
            Boxes(i).Visible = i < Names.Length
            Boxes(i).ReadOnly = True
            If i < Names.Length Then Labels(i).Text = Names(i)
        Next
    End Sub

    Public Sub AdditionalSignalsBandOfnoise()
        ShowBoxes("Lower cutoff frequency (Hz)", "Higher cutoff frequency (Hz)", "Level (dB SPL)")
    End Sub
    Public Sub AdditionalSignals_AM_BandOfnoise()
        ShowBoxes("Lower cutoff frequency (Hz)", "Higher cutoff frequency (Hz)", "Level (dB SPL)", "AM rate (Hz)", "AM depth")
    End Sub
    Public Sub AdditionalSignalsPinkNoise()
        ShowBoxes("Level (dB SPL)")
    End Sub
    Public Sub AdditionalSignalsTone()
        ShowBoxes("Frequency (Hz)", "Level (dB SPL)")
    End Sub
    Public Sub AdditionalSignals_AM_Tone()
        ShowBoxes("Carrier frequency (Hz)", "Level (dB SPL)", "AM rate (Hz)", "AM depth")
    End Sub
    Public Sub AdditionalSignals_FM_Tone()
        ShowBoxes("Carrier frequency (Hz)", "Level (dB SPL)", "FM rate (Hz)", "Frequency deviation (Hz)")
    End Sub
End Module
