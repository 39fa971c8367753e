Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As Global.SecureMessage.Form1

    Public Sub New()
        form = Global.SecureMessage.My.MyProject.Forms.Form1
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Global.SecureMessage.My.MyProject.Forms.Form1 = Nothing
    End Sub

    <Fact>
    Public Sub EncodeThenDecodeGivesTheMessageBackWithItsPadding()
        form.txtMessage.Text = "Hello World"
        form.cmdEncode.PerformClick()
        Dim picture As Bitmap = form.PictureBox1.Image
        Assert.Equal(4, picture.Width)
        Assert.Equal(4, picture.Height)
        Assert.Equal(11, form.Progress.Value)

        form.txtMessage.Text = "other text"
        form.cmdDecode.PerformClick()
        Assert.Equal("Hello World     ", form.txtMessage.Text)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim shownVersion As String = Nothing
        Dim aboutBox As Global.SecureMessage.SelvaniaAboutBox = Global.SecureMessage.My.MyProject.Forms.SelvaniaAboutBox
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
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Dim viewer As String = IO.Path.Combine(folder, "viewer")
        Dim handed As String = IO.Path.Combine(folder, "handed")
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & handed & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)

        form.HelpToolStripMenuItem1.PerformClick()

        Dim waited As Integer = 0
        While Not IO.File.Exists(handed) AndAlso waited < 5000
            Threading.Thread.Sleep(100)
            waited += 100
        End While
        Dim page As String = IO.File.ReadAllText(handed).Trim()
        Assert.Equal(IO.Path.Combine(Application.StartupPath, "SecureMessageHelp.html"), page)
        Dim program As String = IO.Path.GetDirectoryName(GetType(Global.SecureMessage.Form1).Assembly.Location)
        Assert.Contains("<h2>Trial</h2>", IO.File.ReadAllText(IO.Path.Combine(program, "SecureMessageHelp.html")))
    End Sub

End Class
