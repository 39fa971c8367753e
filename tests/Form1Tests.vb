''' <summary>
''' Drives the main form through its buttons, menus and dialog handlers as a user would, checking
''' messages, pictures, files, printing and the trial check. Each test uses the application's
''' default Form1 instance, which the constructor shows and Dispose closes and clears so the next
''' test starts fresh. Raise calls dialog handlers and protected event methods through reflection.
''' WaitUntil waits for background work by pumping the message loop. TempPath puts each file in its
''' own random temporary folder.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As Global.SecureMessage.Form1

    Public Sub New()
        ' xunit builds a new instance of this class for every test, so each test takes whatever
        ' default form My.Forms holds at that moment.
        form = Global.SecureMessage.My.MyProject.Forms.Form1
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not form.IsDisposed Then form.Close()
        ' Clearing the default instance makes the next access to My.MyProject.Forms.Form1 create a
        ' new form.
        Global.SecureMessage.My.MyProject.Forms.Form1 = Nothing
    End Sub

    <Fact>
    Public Sub EncodeThenDecodeGivesTheMessageBackWithItsPadding()
        form.txtMessage.Text = "Hello World"
        ' With nothing encoded yet, decoding is expected to leave the typed text unchanged.
        form.cmdDecode.PerformClick()
        Assert.Equal("Hello World", form.txtMessage.Text)
        form.cmdEncode.PerformClick()
        Dim picture As Bitmap = form.PictureBox1.Image
        ' The test expects an 11-character message to fill a 4 by 4 picture and the progress bar
        ' to stand at 11, one step per character.
        Assert.Equal(4, picture.Width)
        Assert.Equal(4, picture.Height)
        Assert.Equal(11, form.Progress.Value)

        form.txtMessage.Text = "other text"
        form.cmdDecode.PerformClick()
        ' Decoding replaces the typed text with all 16 cells of the picture, so the five unused
        ' cells come back as trailing spaces after the eleven characters.
        Assert.Equal("Hello World     ", form.txtMessage.Text)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim shownVersion As String = Nothing
        Dim aboutBox As Global.SecureMessage.SelvaniaAboutBox = Global.SecureMessage.My.MyProject.Forms.SelvaniaAboutBox
        ' The handler reads the label and presses OK as soon as the box is shown, so no user has
        ' to close it and the menu item's PerformClick can return.
        AddHandler aboutBox.Shown, Sub(sender As Object, e As EventArgs)
                                       shownVersion = aboutBox.LabelVersion.Text
                                       aboutBox.OKButton.PerformClick()
                                   End Sub
        form.AboutToolStripMenuItem1.PerformClick()
        Assert.Equal("Version 1.0.0.0", shownVersion)
        Assert.False(aboutBox.Visible)
    End Sub

    <Fact>
    Public Sub HelpHandsTheViewerThePageBesideTheProgram()
        Dim viewer As String = TempPath("viewer")
        Dim handed As String = IO.Path.Combine(IO.Path.GetDirectoryName(viewer), "handed")
        ' The script writes its first argument into the file named handed, so the test can see
        ' which path the program passed to the viewer.
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & handed & """" & vbLf)
        ' The script must be executable before the click starts it, and WaitForExit keeps the
        ' permission change from racing the click.
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)

        form.HelpToolStripMenuItem1.PerformClick()

        ' The viewer runs as a separate process, so the test waits until its output file appears.
        WaitUntil(Function() IO.File.Exists(handed))
        Dim page As String = IO.File.ReadAllText(handed).Trim()
        Assert.Equal(IO.Path.Combine(Application.StartupPath, "SecureMessageHelp.html"), page)
        Dim program As String = IO.Path.GetDirectoryName(GetType(Global.SecureMessage.Form1).Assembly.Location)
        ' Besides checking the path handed over, the test requires the help page to sit next to
        ' the program's assembly and to contain the Trial section.
        Assert.Contains("<h2>Trial</h2>", IO.File.ReadAllText(IO.Path.Combine(program, "SecureMessageHelp.html")))
    End Sub

    Private Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        ' Looks up a non-public instance method whose single parameter is exactly the runtime type
        ' of args, such as OnFileOk taking CancelEventArgs. Calling it fires the control's event
        ' as if the user had acted, without showing any dialog.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub

    Private Shared Function TempPath(ByVal name As String) As String
        ' Each call makes its own randomly named folder, so tests never share or overwrite files;
        ' only the folder is created, not the file.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, name)
    End Function

    Private Shared Sub WaitUntil(ByVal done As Func(Of Boolean))
        Dim waited As Integer = 0
        ' Polls every 10 ms for at most 5000 ms, pumping Windows messages so completion events can
        ' run on this thread; on timeout it returns quietly and the caller's next assertion fails
        ' instead.
        While Not done() AndAlso waited < 5000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            waited += 10
        End While
    End Sub

    Private Sub ChooseImageFile(ByVal dialog As FileDialog, ByVal path As String)
        ' Save Image and Open Image point the picture box at the file, which it loads in the background, as between a user's clicks;
        ' the test waits for that load, since xunit waits for every background operation the test starts
        Dim loaded As Boolean = False
        Dim onLoaded As ComponentModel.AsyncCompletedEventHandler = Sub(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) loaded = True
        AddHandler form.PictureBox1.LoadCompleted, onLoaded
        dialog.FileName = path
        Raise(dialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        WaitUntil(Function() loaded)
        ' Removing the handler keeps a later load from setting this call's flag, since every call
        ' in a test shares the same picture box.
        RemoveHandler form.PictureBox1.LoadCompleted, onLoaded
    End Sub

    <Fact>
    Public Sub SaveImageThenOpenImageDecodesToTheMessage()
        Dim bmp As String = TempPath("message.bmp")
        form.SaveImageFileDialog.FileName = bmp
        Raise(form.SaveImageFileDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        ' With no picture encoded yet, saving is expected to write nothing.
        Assert.False(IO.File.Exists(bmp))

        form.txtMessage.Text = "Meet at 9."
        form.cmdEncode.PerformClick()
        ChooseImageFile(form.SaveImageFileDialog, bmp)
        Dim gif As String = IO.Path.ChangeExtension(bmp, ".gif")
        ' Saving under a .gif name is expected to produce a real GIF file, which the RawFormat
        ' check confirms.
        ChooseImageFile(form.SaveImageFileDialog, gif)
        Using saved As Image = Image.FromFile(gif)
            Assert.Equal(Imaging.ImageFormat.Gif, saved.RawFormat)
        End Using

        ' Clearing both picture and text makes sure the decoded message can only come from the
        ' reopened bitmap file.
        form.PictureBox1.Image = Nothing
        form.txtMessage.Text = ""
        ChooseImageFile(form.OpenImageFileDialog, bmp)
        form.cmdDecode.PerformClick()
        ' Ten characters also fill a 4 by 4 picture, so six padding spaces follow.
        Assert.Equal("Meet at 9.      ", form.txtMessage.Text)
    End Sub

    <Fact>
    Public Sub SaveTextThenOpenTextGivesTheMessage()
        Dim txt As String = TempPath("message.txt")
        form.SaveTextFileDialog.FileName = txt
        Raise(form.SaveTextFileDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        ' Saving while the message box is still empty is expected to create no file.
        Assert.False(IO.File.Exists(txt))

        form.txtMessage.Text = "First line" & vbCrLf & "second line"
        Raise(form.SaveTextFileDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        ' The text reaches the disk exactly as typed, line break included.
        Assert.Equal("First line" & vbCrLf & "second line", IO.File.ReadAllText(txt))

        IO.File.WriteAllText(txt, "Read from disk")
        form.OpenTextFileDialog.FileName = txt
        Raise(form.OpenTextFileDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        Assert.Equal("Read from disk", form.txtMessage.Text)
    End Sub

    <Fact>
    Public Sub PrintPageDrawsTheHeaderAndTheLinesThenAsksForAnotherPage()
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim message As String = "one" & vbCrLf & "two" & vbCrLf & "three"
        Dim printDate As Date = New Date(2026, 12, 15, 9, 30, 0)
        ' The print handler reads these private fields, so the test sets them directly: a reader
        ' over three lines, the font, and a fixed date that makes the header predictable.
        GetType(Global.SecureMessage.Form1).GetField("txtread", flags).SetValue(form, New IO.StringReader(message))
        GetType(Global.SecureMessage.Form1).GetField("printFont", flags).SetValue(form, form.txtMessage.Font)
        GetType(Global.SecureMessage.Form1).GetField("printDate", flags).SetValue(form, printDate)
        Dim printPage As MethodInfo = GetType(Global.SecureMessage.Form1).GetMethod("pd_PrintPage", flags)

        Using page As New Bitmap(300, 200), expected As New Bitmap(300, 200), g As Graphics = Graphics.FromImage(page), e As Graphics = Graphics.FromImage(expected)
            Dim height As Single = form.txtMessage.Font.GetHeight(g)
            ' The margin box is exactly three line heights tall, so the header and two message
            ' lines fit and the third line must wait for another page.
            Dim margins As New Rectangle(10, 10, 280, CInt(Math.Floor(height * 3)))
            Dim ev As New Printing.PrintPageEventArgs(g, margins, New Rectangle(0, 0, 300, 200), Nothing)
            printPage.Invoke(form, New Object() {form.PrintDoc, ev})
            Assert.True(ev.HasMorePages)

            ' The expected page is drawn on its own: the document name, a space and the date form
            ' the header, then one line per height step down from the top-left margin corner.
            Dim lines() As String = {form.PrintDoc.DocumentName & " " & printDate.ToString & vbCrLf, "one", "two"}
            For i As Integer = 0 To lines.Length - 1
                e.DrawString(lines(i), form.txtMessage.Font, Brushes.Black, 10, 10 + i * height, New StringFormat)
            Next
            For x As Integer = 0 To 299
                For y As Integer = 0 To 199
                    ' Comparing every pixel of the 300 by 200 pages checks text, font, position
                    ' and order together.
                    Assert.Equal(expected.GetPixel(x, y), page.GetPixel(x, y))
                Next
            Next

            ev = New Printing.PrintPageEventArgs(g, margins, New Rectangle(0, 0, 300, 200), Nothing)
            ' The reader field keeps its position between calls, so this second page prints only
            ' the remaining line and reports that printing is done.
            printPage.Invoke(form, New Object() {form.PrintDoc, ev})
            Assert.False(ev.HasMorePages)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOnThePictureOpensThePictureMenuAndLeavingHidesIt()
        ' A left click must not open the picture menu; only a right click does.
        Raise(form.PictureBox1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.False(form.mnuPicture.Visible)
        Raise(form.PictureBox1, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Assert.True(form.mnuPicture.Visible)
        ' Moving the mouse off the menu is expected to hide it again.
        Raise(form.mnuPicture, "OnMouseLeave", EventArgs.Empty)
        Assert.False(form.mnuPicture.Visible)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        form.ExitToolStripMenuItem.PerformClick()
        ' Closing a form shown without a dialog also disposes it, so Dispose then skips the second
        ' Close.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TrialHoldsForTenDaysFromTheFolderCreation()
        Dim checkVersion As MethodInfo = GetType(Global.SecureMessage.Form1).GetMethod("CheckVersion", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim folder As String = Application.CommonAppDataPath
        ' The trial is measured from the last write time of the shared application data folder,
        ' and the original value is kept so Finally can restore it whatever the assertions do.
        Dim written As Date = IO.Directory.GetLastWriteTime(folder)
        Try
            IO.Directory.SetLastWriteTime(folder, Date.Now.AddDays(-9))
            ' Nine days old is inside the trial and eleven days old is outside it, which brackets
            ' the ten-day limit without depending on the exact boundary.
            Assert.True(checkVersion.Invoke(form, Nothing))
            IO.Directory.SetLastWriteTime(folder, Date.Now.AddDays(-11))
            Assert.False(checkVersion.Invoke(form, Nothing))
        Finally
            IO.Directory.SetLastWriteTime(folder, written)
        End Try
    End Sub

End Class
