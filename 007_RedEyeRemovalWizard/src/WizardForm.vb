' Runs a three-step wizard in one form, showing one step at a time in a slot panel. The form
' builds one context over the bitmap viewer and itself, shares it with every step control, and
' creates each step once. All navigation goes through SwitchStepInternal, which deactivates the
' outgoing step before activating the incoming one. Steps reach the form's buttons and progress
' bar through its friend properties.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Licensing

Partial Public Class WizardForm

	Private _context As WizardContext

	Private _stepForms(2) As System.Windows.Forms.UserControl

	Private _index As Integer

	Public Sub New()
		' An expired license key ends the process with exit code 1 before any controls are built.
		If GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
			MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Environment.[Exit](1)
		End If
		'
		' Required for Windows Form Designer support
		'
		Me.InitializeComponent()

		InitializeSample()
	End Sub

	''' <summary>
	''' The main entry point for the application.
	''' </summary>
	<STAThread()> _
	Public Shared Sub Main()
		System.Windows.Forms.Application.Run(New WizardForm())
	End Sub


	Private Sub InitializeSample()
		_context = New WizardContext(_bitmapViewer, Me)
		' -1 marks that no step is shown yet, so the first switch has nothing to deactivate.
		_index = -1
		_stepForms(0) = New Step0(_context)
		_stepForms(1) = New Step1(_context)
		_stepForms(2) = New Step2(_context)
		SwitchStepInternal(0)
	End Sub

	Friend Sub MoveNext()
		' On the last step (index 2), resetting to -1 makes the next switch land on 0, so Next
		' wraps around to the first step.
		If _index = _stepForms.Length - 1 Then
			_index = -1
		End If
		SwitchStepInternal(_index + 1)
	End Sub

	Friend Sub MoveBack()
		' Back on the first step does nothing instead of wrapping.
		If _index = 0 Then
			Return
		End If
		SwitchStepInternal(_index - 1)
	End Sub

	Friend Sub MoveToStep(index As Integer)
		SwitchStepInternal(index)
	End Sub

	Friend ReadOnly Property CurrentStepIndex() As Integer
		Get
			Return _index
		End Get

	End Property

	Friend ReadOnly Property BackButton() As Button
		Get
			Return _backButton
		End Get
	End Property

	Friend ReadOnly Property NextButton() As Button
		Get
			Return _nextButton
		End Get
	End Property

	Friend ReadOnly Property ProgressBar() As ProgressBar
		Get
			Return _progressBar
		End Get
	End Property

	Private Sub SwitchStepInternal(index As Integer)

		If index < 0 OrElse index >= _stepForms.Length Then
			Throw New ArgumentOutOfRangeException("index")
		End If

		' The index changes before deactivation, so the outgoing step already sees the new
		' CurrentStepIndex.
		_index = index

		If _slotPanel.Controls.Count > 1 Then
			Throw New ApplicationException("Internal sample error. (0)")
		End If

		Dim wizardStep As IWizardStep

		If _slotPanel.Controls.Count = 1 Then
			wizardStep = CType(_slotPanel.Controls(0), IWizardStep)
			wizardStep.DeactivateStep()
			_slotPanel.Controls.Clear()
		End If

		wizardStep = CType(_stepForms(_index), IWizardStep)

		_slotPanel.Controls.Add(_stepForms(_index))
		_stepForms(_index).Dock = DockStyle.Fill

		_slotPanel.Invalidate()

		' Activation runs only after the control is in the panel and docked.
		wizardStep.ActivateStep()
	End Sub

	Private Sub _backButton_Click(sender As Object, e As EventArgs) Handles _backButton.Click
		MoveBack()
	End Sub

	Private Sub _nextButton_Click(sender As Object, e As EventArgs) Handles _nextButton.Click
		MoveNext()
	End Sub

	Private Sub WizardForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
		' Shuts the imaging library down as the form closes.
		Dalrivex.GraphicsMill.GraphicsMillLibraryModule.ShutDown()
	End Sub
End Class
