' Drives the flanker setup window. On load it places itself and shows one group box per flanker.
' On going back it forces each flanker's modulation type to "MM" and runs FlankerDataValidation.
' Only when validation passes are the shared flanker arrays written to a per-subject text file and
' GoBackFromFlankers set True. Either way the window hides and the modulation trial window is
' shown and restored. The shared arrays are indexed from 1 to MainStartup.NumberOfFlankers,
' leaving element 0 unused.
Imports System.IO

Partial Public Class NewFlankers
    Inherits System.Windows.Forms.Form

    Public Shared NumberOfRows As Integer = 8

    ''' <summary>
    ''' Sized once, from the flanker count at the time the class is initialised, so later code
    ''' resizes them with ReDim Preserve whenever that count may have changed.
    ''' </summary>
    Public Shared FlankerType(MainStartup.NumberOfFlankers) As String
    Public Shared FlankerFrequency(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerBandwidth(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerLevel(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerModulationType(MainStartup.NumberOfFlankers) As String
    Public Shared FlankerRate(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerAMDepth(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerFMDeviation(MainStartup.NumberOfFlankers) As Double
    Public Shared FlankerAM_FMDeviationShift(MainStartup.NumberOfFlankers) As Double


    Public Shared FlankerTypeError As Boolean = False
    Public Shared FlankerFrequencyError As Boolean = False
    Public Shared FlankerLevelError As Boolean = False
    Public Shared FlankerModulationTypeError As Boolean = False
    Public Shared FlankerRateError As Boolean = False
    Public Shared FlankerAMDepthError As Boolean = False
    Public Shared FlankerFMDeviationError As Boolean = False
    Public Shared FlankerAM_FMDeviationShiftError As Boolean = False


    Private Sub NewFlankers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FlankersWindow()
    End Sub

    ''' <summary>
    ''' Location and height are fixed. Width grows by 80 for each added flanker: 270, 350, 430 and
    ''' 510 for one to four. A count outside 1 to 4 matches no branch, so width and group box
    ''' visibility keep whatever they were before.
    ''' </summary>
    Sub FlankersWindow()

        Dim PartnersWindowLocation As Point

        PartnersWindowLocation.X = 770
        PartnersWindowLocation.Y = 50

        Me.Location = PartnersWindowLocation

        Me.Height = 450

        If MainStartup.NumberOfFlankers = 1 Then
            Me.Width = 270
            Flanker1GroupBox.Visible = True
            Flanker2GroupBox.Visible = False
            Flanker3GroupBox.Visible = False
            Flanker4GroupBox.Visible = False
        End If

        If MainStartup.NumberOfFlankers = 2 Then
            Flanker1GroupBox.Visible = True
            Flanker2GroupBox.Visible = True
            Flanker3GroupBox.Visible = False
            Flanker4GroupBox.Visible = False
            Me.Width = 350
        End If

        If MainStartup.NumberOfFlankers = 3 Then
            Flanker1GroupBox.Visible = True
            Flanker2GroupBox.Visible = True
            Flanker3GroupBox.Visible = True
            Flanker4GroupBox.Visible = False
            Me.Width = 430
        End If

        If MainStartup.NumberOfFlankers = 4 Then
            Flanker1GroupBox.Visible = True
            Flanker2GroupBox.Visible = True
            Flanker3GroupBox.Visible = True
            Flanker4GroupBox.Visible = True
            Me.Width = 510
        End If

    End Sub

    Private Sub GoBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoBackButton.Click
        Dim FlankerNumber As Integer

        ' Resizes first so the loop below cannot run past the array's bound if the flanker count
        ' has grown. Any modulation type already stored for flankers 1 to N is then overwritten
        ' with "MM".
        ReDim Preserve FlankerModulationType(MainStartup.NumberOfFlankers)
        For FlankerNumber = 1 To (MainStartup.NumberOfFlankers)
            FlankerModulationType(FlankerNumber) = "MM"
        Next

        ' Hiding the window and restoring the modulation trial happen in both branches. Failing
        ' validation therefore only skips the save, shows the message and leaves
        ' GoBackFromFlankers False.
        If FlankerDataValidation() = True Then

            Call SaveFlankersData()

            MainStartup.GoBackFromFlankers = True

            ' Re-applies the layout for the current flanker count so the hidden form is sized
            ' correctly when shown again.
            Call FlankersWindow()
            Me.Hide()

            MainStartup.ModulationTrialSetupPresent = True
            ModulationTrial.Visible = True
            Call ModulationTrial.ModulationThresholdDataRestoration()

        Else
            MainStartup.GoBackFromFlankers = False

            MsgBox("Correct Flanker's data")

            Me.Hide()

            MainStartup.ModulationTrialSetupPresent = True
            ModulationTrial.Visible = True
            Call ModulationTrial.ModulationThresholdDataRestoration()

        End If

    End Sub
    ''' <summary>
    ''' Fills a 51-slot line buffer. Slot 0 is a header and slot 1 the flanker count. Each flanker
    ''' then takes nine consecutive slots starting at 9*(n-1)+2. For example, flanker 2 fills slots
    ''' 11 to 19, and flanker 4 ends at slot 37, so with four flankers slots 38 to 50 stay unset.
    ''' The whole buffer is still written out.
    ''' </summary>
    Sub SaveFlankersData()
        Dim SavFlankersFile(50) As String
        Dim OldDir As String
        Dim FlankersSavingFile As String
        Dim FlankerNumber As Integer

        ' Every path below is relative, so the current directory is pinned to the application root
        ' first. The file ends up at root\Input_data\<Subject>\<Subject>_FLANKERS.fla, and missing
        ' folders are created.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        OldDir = System.IO.Directory.GetCurrentDirectory

        If System.IO.Directory.Exists("Input_data") = False Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If

        System.IO.Directory.SetCurrentDirectory("Input_data")

        If System.IO.Directory.Exists(MainStartup.Subject) = False Then
            System.IO.Directory.CreateDirectory(MainStartup.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(MainStartup.Subject)

        SavFlankersFile(0) = " Parameters of flankers"
        SavFlankersFile(1) = Convert.ToString(MainStartup.NumberOfFlankers)

        ' ReDim Preserve keeps the existing values up to the new bound, so parameters entered
        ' earlier survive when the flanker count changes. Any newly added slots hold default
        ' values.
        ReDim Preserve FlankerType(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerFrequency(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerBandwidth(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerLevel(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerModulationType(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerRate(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerAMDepth(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerFMDeviation(MainStartup.NumberOfFlankers)
        ReDim Preserve FlankerAM_FMDeviationShift(MainStartup.NumberOfFlankers)

        For FlankerNumber = 1 To (MainStartup.NumberOfFlankers)

            SavFlankersFile(9 * (FlankerNumber - 1) + 2) = Convert.ToString(FlankerType(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 3) = Convert.ToString(FlankerFrequency(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 4) = Convert.ToString(FlankerBandwidth(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 5) = Convert.ToString(FlankerLevel(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 6) = Convert.ToString(FlankerModulationType(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 7) = Convert.ToString(FlankerRate(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 8) = Convert.ToString(FlankerAMDepth(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 9) = Convert.ToString(FlankerFMDeviation(FlankerNumber))
            SavFlankersFile(9 * (FlankerNumber - 1) + 10) = Convert.ToString(FlankerAM_FMDeviationShift(FlankerNumber))

        Next

        ' Only the file write and the directory reset sit inside the Try. Failures while creating
        ' folders or changing directory above are not caught here.
        Try
            FlankersSavingFile = MainStartup.Subject + "_FLANKERS.fla"
            System.IO.File.WriteAllLines(FlankersSavingFile, SavFlankersFile)

            ' Reached only after a successful write. If writing throws, the current directory
            ' stays at the subject folder.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Catch ex As System.Exception
            MsgBox("Save was not successful")
        End Try

    End Sub

End Class
