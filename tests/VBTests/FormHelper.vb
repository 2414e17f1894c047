Imports System.Reflection

' Reaches a form's private fields and handlers, as the user's clicks would, and makes test images.
Friend Module FormHelper

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' A WithEvents field is a property over a hidden field; private fields of base classes count.
    Function GetField(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = target.GetType()
        Do Until type Is Nothing
            Dim field As FieldInfo = type.GetField(name, Flags)
            If field IsNot Nothing Then Return field.GetValue(target)
            type = type.BaseType
        Loop
        Return target.GetType().GetProperty(name, Flags).GetValue(target, Nothing)
    End Function

    Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        Dim type As Type = target.GetType()
        Do Until type.GetField(name, Flags) IsNot Nothing
            type = type.BaseType
        Loop
        type.GetField(name, Flags).SetValue(target, value)
    End Sub

    Function CallMethod(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    ' Creates a form without running its own constructor, whose licence check ends the program
    ' when no key is found: the base Form constructor runs on the bare object, then setUp sets
    ' what that constructor would have set (field initialisers, MyBase event handlers), then
    ' InitializeComponent runs.
    Function CreateBehindLicenceCheck(Of T As Form)(Optional ByVal setUp As Action(Of T) = Nothing) As T
        Dim form As T = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(T)), T)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(form, Nothing)
        If setUp IsNot Nothing Then setUp(form)
        CallMethod(form, "InitializeComponent")
        Return form
    End Function

    ' Answers the next ShowDialog of an open or save file dialog as a user would: once the dialog
    ' runs, the file name is typed into it and its Open/Save button is clicked.
    Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal fileName As String)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   ' Waits until the dialog's window is up.
                                   Dim window As Form = CType(GetField(dialog, "form"), Form)
                                   If window Is Nothing OrElse Not window.Visible Then Return
                                   timer.Stop()
                                   timer.Dispose()
                                   CType(GetField(dialog, "fileNameComboBox"), ComboBox).Text = fileName
                                   CType(GetField(dialog, "openSaveButton"), Button).PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ' Acts on the next window that opens (a dialog, a message box, a preview) as a user would,
    ' once it is up.
    Sub AnswerDialog(ByVal answer As Action(Of Form))
        Dim before As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   Dim window As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not before.Contains(f))
                                   If window Is Nothing Then Return
                                   timer.Stop()
                                   timer.Dispose()
                                   answer(window)
                               End Sub
        timer.Start()
    End Sub

    ' Runs the message loop until the condition holds (or ten seconds pass).
    Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Assert.True(condition())
    End Sub

    ' A picture of one colour, saved where the test can load it.
    Function SolidImageFile(ByVal width As Integer, ByVal height As Integer, ByVal color As Color, ByVal extension As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        Using picture As New System.Drawing.Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(color)
            End Using
            picture.Save(path)
        End Using
        Return path
    End Function

    Function PixelOf(ByVal bitmap As Dalrivex.GraphicsMill.Bitmap, ByVal x As Integer, ByVal y As Integer) As Color
        Using copy As System.Drawing.Bitmap = bitmap.ToGdiplusBitmap()
            Return copy.GetPixel(x, y)
        End Using
    End Function

End Module
