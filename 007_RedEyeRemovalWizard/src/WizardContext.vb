' Bundles the objects the wizard steps share: the image viewer, the owning form, one red-eye
' transform fixed to automatic mode and one fixed to manual mode, a rectangle rubberband and a
' save flag. The constructor creates and configures the transforms and the rubberband once. Every
' step given the same instance therefore works on the same objects and keeps their settings
' between steps.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.WinControls
Imports Dalrivex.GraphicsMill.Transforms

Public Class WizardContext
    ''' <summary>
    ''' Viewer and form are stored as given; everything else is created here.
    ''' </summary>
    Public Sub New(ByVal viewer As BitmapViewer, ByVal wizardForm As WizardForm)
        _bitmapViewer = viewer
        _wizardForm = wizardForm

        ' Separate instances keep each mode's settings apart, so FaceRegion or EyePoint set in
        ' manual mode does not reach the automatic transform.
        _autoModeTransform = New RedEyeRemoval()
        _autoModeTransform.Mode = RedEyeRemovalMode.Auto
        _manualModeTransform = New RedEyeRemoval()
        _manualModeTransform.Mode = RedEyeRemovalMode.Manual

        ' Not erasable, so the selection cannot be cleared; the mask is white at alpha 128, about
        ' half transparent.
        _rectangleRubberband = New RectangleRubberband()
        _rectangleRubberband.Erasable = False
        _rectangleRubberband.MaskColor = System.Drawing.Color.FromArgb(128, 255, 255, 255)
    End Sub

    Private _bitmapViewer As BitmapViewer
    Public ReadOnly Property BitmapViewer() As BitmapViewer
        Get
            Return _bitmapViewer
        End Get
    End Property

    Private _autoModeTransform As RedEyeRemoval
    Public ReadOnly Property AutoModeTransform() As RedEyeRemoval
        Get
            Return _autoModeTransform
        End Get
    End Property


    Private _manualModeTransform As RedEyeRemoval
    Public ReadOnly Property ManualModeTransform() As RedEyeRemoval
        Get
            Return _manualModeTransform
        End Get
    End Property

    Private _wizardForm As WizardForm
    Public ReadOnly Property WizardForm() As WizardForm
        Get
            Return _wizardForm
        End Get
    End Property

    ''' <summary>
    ''' Plain read/write flag, False until a caller sets it; nothing in this class reads it.
    ''' </summary>
    Private _saveEnabled As Boolean
    Public Property SaveEnabled() As Boolean
        Get
            Return _saveEnabled
        End Get
        Set(ByVal Value As Boolean)
            _saveEnabled = Value
        End Set
    End Property

    Private _rectangleRubberband As RectangleRubberband
    Public ReadOnly Property RectangleRubberband() As RectangleRubberband
        Get
            Return _rectangleRubberband
        End Get
    End Property

End Class
