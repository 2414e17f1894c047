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

    ' Clicks a form's button, menu item or tool strip item, as the user does.
    Sub Click(ByVal form As Form, ByVal name As String)
        CallByName(GetField(form, name), "PerformClick", CallType.Method)
    End Sub

    ' Opens the About box (018's AboutForm) from the menu, closes it, then clicks Exit: the form closes.
    Sub AboutThenExit(ByVal form As Form, ByVal aboutItem As String, ByVal exitItem As String)
        Click(form, aboutItem)
        Dim about As Form = Application.OpenForms.OfType(Of MultiFrameTiff.AboutForm)().Single()
        Assert.True(about.Visible)
        about.Close()
        Click(form, exitItem)
        Assert.True(form.IsDisposed)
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

    ' Answers the next ShowDialog of an open or save file dialog as a user would: once the dialog's
    ' window is up, the file name is typed into it and its Open/Save button is clicked. A watcher
    ' thread waits for the window and hands the clicks to its message loop. Mono's dialog lists its
    ' folder and makes thumbnails of the pictures on threads that wait on the dialog, and a click
    ' meanwhile deadlocks: the click waits until the listing is done and the thumbnails are stopped.
    Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal fileName As String)
        WhenShown(Function()
                      Dim window As Form = CType(GetField(dialog, "form"), Form)
                      Dim listing As Threading.Thread = CType(GetField(GetField(GetField(dialog, "mwfFileView"), "vfs"), "worker"), Threading.Thread)
                      Return If(listing IsNot Nothing AndAlso listing.IsAlive, Nothing, window)
                  End Function,
                  Sub()
                      Dim thumbnails As Object = GetField(GetField(dialog, "mwfFileView"), "thumbCreator")
                      If thumbnails IsNot Nothing Then SetField(thumbnails, "stopped", True)
                      CType(GetField(dialog, "form"), Form).BeginInvoke(
                          Sub()
                              CType(GetField(dialog, "fileNameComboBox"), ComboBox).Text = fileName
                              CType(GetField(dialog, "openSaveButton"), Button).PerformClick()
                          End Sub)
                  End Sub)
    End Sub

    ' Runs answer on the window's own thread once the window (as window() finds it) is shown.
    Sub WhenShown(ByVal window As Func(Of Form), ByVal answer As Action)
        Dim watcher As New Threading.Thread(
            Sub()
                Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
                Do Until DateTime.Now > deadline
                    Threading.Thread.Sleep(100)
                    Dim shown As Form = window()
                    If shown IsNot Nothing AndAlso shown.IsHandleCreated AndAlso shown.Visible Then
                        shown.BeginInvoke(answer)
                        Return
                    End If
                Loop
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    ' What the first message box that shows while action runs says (each box is closed), or Nothing.
    Function MessageShownBy(ByVal action As Action) As String
        Dim message As String = Nothing
        Using timer As New Timer()
            timer.Interval = 100
            AddHandler timer.Tick, Sub(sender, e)
                                       Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
                                       If box IsNot Nothing Then
                                           message = If(message, CStr(GetField(box, "msgbox_text")))
                                           box.Close()
                                       End If
                                   End Sub
            timer.Start()
            action()
        End Using
        Return message
    End Function

    ' Runs the message loop until the condition holds (or ten seconds pass).
    Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Assert.True(condition())
    End Sub

    ' Runs a command-line program: what it printed, or Nothing when it failed.
    Function Run(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using process As Process = Diagnostics.Process.Start(info)
            process.BeginErrorReadLine()
            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return If(process.ExitCode = 0, output, Nothing)
        End Using
    End Function

    ' Empties the given video chunks (00dc, counted from 0) of an AVI that ffmpeg wrote, as capture
    ' programs write dropped frames: the chunk's size, and its idx1 entry's, become 0 and its data a
    ' JUNK chunk. ffmpeg's idx1 lists the movi chunks in order. Returns the file's name.
    Function EmptyVideoChunks(ByVal fileName As String, ByVal ParamArray chunks() As Integer) As String
        Dim avi() As Byte = IO.File.ReadAllBytes(fileName)
        Dim ids As String = Text.Encoding.ASCII.GetString(avi)
        Dim at As Integer = ids.IndexOf("movi", StringComparison.Ordinal) + 4, entry As Integer = ids.LastIndexOf("idx1", StringComparison.Ordinal) + 8, video As Integer = 0
        Do Until ids.Substring(at, 4) = "idx1"
            Dim size As Integer = BitConverter.ToInt32(avi, at + 4)
            If ids.Substring(at, 4) = "00dc" Then
                If chunks.Contains(video) Then
                    BitConverter.GetBytes(0).CopyTo(avi, at + 4)
                    BitConverter.GetBytes(0).CopyTo(avi, entry + 12)
                    Text.Encoding.ASCII.GetBytes("JUNK").CopyTo(avi, at + 8)
                    BitConverter.GetBytes(size - 8).CopyTo(avi, at + 12)
                End If
                video += 1
            End If
            at += 8 + size + (size And 1)
            entry += 16
        Loop
        IO.File.WriteAllBytes(fileName, avi)
        Return fileName
    End Function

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
