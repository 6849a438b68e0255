''' <summary>
''' Masker types of BMLD_Trial's masker combo (No, Npi, Nu, ...) that BMLD_Trial's centre-frequency
''' handlers test by name: the ones that play the same noise band in both ears. Written from those callers.
''' </summary>
Public Class BMLD
    Public Enum MaskTypeBMLD
        NoMasking = 0
        Noiseband = 1
        NoisyTone = 2
    End Enum
End Class
