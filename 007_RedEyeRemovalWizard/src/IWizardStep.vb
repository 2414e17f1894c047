''' <summary>
''' Hooks a wizard step uses to set up and tear down its state when entered and left.
''' </summary>
Public Interface IWizardStep
    Sub ActivateStep()
    Sub DeactivateStep()
End Interface
