' Declares the designer-managed part of a Windows Forms window: its combo boxes, labels, text
' boxes and twelve numbered buttons, a GDI binding for reading device capabilities, and a set of
' Shared fields holding run and threshold state. Because those fields are Shared, every instance
' of the form and any other code reading them sees a single copy, so values left from one run
' persist into the next unless reset. The constructor calls the designer's initialization, and
' Dispose releases the component container before handing off to the base form.
Imports Microsoft.DirectX.DirectSound
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CoreAudioApi


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers written with Handles clauses for these controls are
    ''' attached whenever a control instance is assigned to the field.
    ''' </summary>
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MButton12 As System.Windows.Forms.Button
    Friend WithEvents MButton11 As System.Windows.Forms.Button
    Friend WithEvents MButton10 As System.Windows.Forms.Button
    Friend WithEvents MButton9 As System.Windows.Forms.Button
    Friend WithEvents MButton8 As System.Windows.Forms.Button
    Friend WithEvents MButton7 As System.Windows.Forms.Button
    Friend WithEvents MButton6 As System.Windows.Forms.Button
    Friend WithEvents MButton5 As System.Windows.Forms.Button
    Friend WithEvents MButton4 As System.Windows.Forms.Button
    Friend WithEvents MButton3 As System.Windows.Forms.Button
    Friend WithEvents MButton2 As System.Windows.Forms.Button
    Friend WithEvents MButton1 As System.Windows.Forms.Button
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RiseDecayTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RiseDecayTimeLabel As System.Windows.Forms.Label
    Friend WithEvents sLabel3 As System.Windows.Forms.Label
    Friend WithEvents InterToneIntervalLabel As System.Windows.Forms.Label
    Friend WithEvents InterToneTextBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The body is empty because DllImport routes the call to the native gdi32 export; hdc must be
    ''' a valid device-context handle, and nIndex selects which capability is returned as an
    ''' Integer.
    ''' </summary>
    <DllImport("gdi32.dll")> _
    Public Shared Function GetDeviceCaps(ByVal hdc As IntPtr, _
    ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("gdi32.dll")> _
    Public Shared Function SetDeviceCaps(ByVal hdc As IntPtr, _
    ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Capability indices passed as nIndex to GetDeviceCaps; they request the full desktop
    ''' resolution in pixels rather than the scaled values reported under display scaling.
    ''' </summary>
    Public Const DESKTOPVERTRES As Integer = 117
    Public Const DESKTOPHORZRES As Integer = 118


    Public Shared StepStep As Double 'Step do metody Jumping
    Public Shared SSS() As String 'zawiera spis wszystkich stimulus/ak
    Public Shared RunNumber As Integer 'zawiera informacje ile jeszcze stimulusow zostalo do analizy
    Public Shared TotalNumberOfTurnpoints As Integer 'jak by sie na nazwy plikow nie trzeba bylo uzywac
    Public Shared Bin_Threshold As Double
    Public Shared BIN_Threshold_SD As Double
    Public Shared BIN_Nazwa As String
    Public Shared BIN_Nazwa_Type2 As String

    Public Shared ToneFrequencyTextBoxTextChanged As Boolean

    Public Shared Method As String
    Public Shared Procedure As String

    ''' <summary>
    ''' These counters and last-answer fields are Shared, so they keep their values between runs
    ''' until code assigns them again.
    ''' </summary>
    Public Shared NumberOfTurnpoints As Integer
    Public Shared My_Read_Data As String
    Public Shared Direction As String
    Public Shared PreviousAnswer As String
    Public Shared NumberOfCOrrectAnswers As Integer
    Public Shared TotalNumberOfCorrectAnswers As Integer
    Public Shared TurnpointNumber As Integer

    ''' <summary>
    ''' A device-context handle of the type GetDeviceCaps expects, together with Single values
    ''' shared by all code in the class.
    ''' </summary>
    Public Shared hdc As IntPtr
    Public Shared sclX As Single
    Public Shared sclY As Single
    Public Shared True_ResX As Single
    Public Shared True_ResY As Single

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when no designer component was added, so this check avoids
            ' calling Dispose on Nothing; it is touched only during managed disposal, when
            ' disposing is True.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still releases its handle and controls even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class 'MAIN
