' Holds the designer-side half of a Windows Forms window: the controls it declares, its
' construction and disposal, and a DirectSound device and secondary buffer for sound. The
' constructor builds the controls, and Dispose releases the component container before the base
' form.
Imports Microsoft.DirectX.DirectSound
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModulationTrial
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Field initializers, including the DirectSound Device below, run before InitializeComponent is
   ''' called here.
   ''' </summary>
   Public Sub New()
      InitializeComponent()
   End Sub

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' Finally ensures the base form is disposed even if disposing the container throws.
      Try
         ' Managed components are released only on explicit disposal, and only if a container was
         ' ever assigned.
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents NBCentreFrequencyTextBox As System.Windows.Forms.TextBox
   Friend WithEvents MethodGroupBox As System.Windows.Forms.GroupBox
   Friend WithEvents DecisionLabel As System.Windows.Forms.Label
   Friend WithEvents MethodLabel As System.Windows.Forms.Label
   Friend WithEvents QuitBackButton As System.Windows.Forms.Button
   Friend WithEvents ExperimentTypeComboBox As System.Windows.Forms.ComboBox
   ''' <summary>
   ''' Twelve MButton fields, numbered 1 to 12.
   ''' </summary>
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
   Friend WithEvents NoOfTPointsComboBox As System.Windows.Forms.ComboBox
   Friend WithEvents NoOfTPointsLabel As System.Windows.Forms.Label
   Friend WithEvents MSLabel10 As System.Windows.Forms.Label
   Friend WithEvents RiseDecayLabel As System.Windows.Forms.Label
   Friend WithEvents RiseDecayTimesTextBox As System.Windows.Forms.TextBox
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents BF_FM_GroupBox As System.Windows.Forms.GroupBox
   Friend WithEvents BaseFrequencyDeviationTextBox As System.Windows.Forms.TextBox

   ''' <summary>
   ''' Stays Nothing until some code assigns a buffer.
   ''' </summary>
   Public SignalBuffer As SecondaryBuffer
   ''' <summary>
   ''' Typed as Object, so its members are resolved by late binding at run time.
   ''' </summary>
   Public SoundDevice As Object = New Device
   ''' <summary>
   ''' Carriage-return plus line-feed pair for building multi-line text.
   ''' </summary>
   Const CR As String = ControlChars.CrLf

End Class
