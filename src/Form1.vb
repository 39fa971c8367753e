''' <summary>
''' Turns the text in txtMessage into a square bitmap with one pixel per character, using a fixed
''' table that maps each character to a named color, and reads such a bitmap back into text by
''' reversing that table. Encode and Decode hold the two directions of the table. EncodeMessage and
''' DecodeImage walk the pixels row by row; they share the x, y, z and zmax cursor fields and the
''' messageimage bitmap, and each resets them before use. Around this sit handlers that open, save,
''' copy, paste and print the image or the text, and the img field tracks the image loaded from or
''' saved to disk so the previous one can be disposed. The buttons and menu items that encode,
''' decode, open, save, copy, paste or print call CheckVersion first, and when it returns False they
''' show the expiry message through MakMessage.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds the bitmap that EncodeMessage builds or that DecodeImage reads from the picture box.
    ''' </summary>
    Dim messageimage As Bitmap
    ''' <summary>
    ''' Holds the image last loaded from disk or copied by SaveImage, so it can be disposed once a
    ''' replacement is shown.
    ''' </summary>
    Dim img As Image
    ''' <summary>
    ''' Pixel column cursor, shared by EncodeMessage and DecodeImage and reset by each at its start.
    ''' </summary>
    Dim x As Integer
    ''' <summary>
    ''' Count of characters or pixels handled so far in the current encode or decode pass.
    ''' </summary>
    Dim z As Integer
    ''' <summary>
    ''' Stop value for z. EncodeMessage later raises it to the pixel total while padding.
    ''' </summary>
    Dim zmax As Integer
    ''' <summary>
    ''' Pixel row cursor. It advances each time x wraps back to 0.
    ''' </summary>
    Dim y As Integer
    ''' <summary>
    ''' Font used by pd_PrintPage, taken from txtMessage when printing starts.
    ''' </summary>
    Dim printFont As Font
    Dim streamToPrint As System.IO.StreamReader
    ''' <summary>
    ''' Reader over the message text. It stays open across every pd_PrintPage call, so each page
    ''' continues reading where the previous page stopped.
    ''' </summary>
    Dim txtread As System.IO.StringReader
    ''' <summary>
    ''' Captured once per print job so that every page header shows the same time.
    ''' </summary>
    Dim printDate As Date

    ''' <summary>
    ''' The encoded bitmap replaces whatever image the picture box was showing, and the message text
    ''' itself is left unchanged.
    ''' </summary>
    Private Sub cmdEncode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEncode.Click
        If CheckVersion() = True Then
            EncodeMessage()
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Writes the characters left to right and top to bottom, so character z lands at column z mod
    ''' iWidth and row z \ iWidth. It then pads the remaining pixels with the space color so that
    ''' every pixel of the square is set.
    ''' </summary>
    Private Sub EncodeMessage()
        Dim iPixels As Integer


        ' The width is sqrt(length)+1, rounded to the nearest Integer by the implicit conversion.
        ' This always gives at least as many pixels as characters. For example, 10 characters give
        ' 3.16+1 = 4.16, rounded to 4, which makes a 4x4 square of 16 pixels. An empty message
        ' gives a 1x1 image holding a single space.
        Dim iWidth As Integer = Math.Sqrt(txtMessage.Text.Length) + 1

        ' A new bitmap is created on each call. It ends up shown by PictureBox1 and is also held
        ' in messageimage.
        messageimage = New Bitmap(iWidth, iWidth)

        x = 0
        y = 0
        z = 0
        ' zmax starts as the character count. The padding loop below raises it to the pixel total.
        zmax = txtMessage.Text.Length

        Progress.Value = 0
        ' The progress bar counts characters only, so the padding pixels do not move it.
        Progress.Maximum = zmax


        While z <> zmax
            messageimage.SetPixel(x, y, Encode(txtMessage.Text.Chars(z)))
            z = z + 1
            x = x + 1
            Progress.Increment(1)
            ' Wraps to the start of the next row once a row of iWidth pixels is full.
            If x = iWidth Then
                x = 0
                y = y + 1
            End If
        End While
        ' Total pixel count. Because the square is never smaller than the message, this is at
        ' least the character count.
        iPixels = (messageimage.Size.Height * messageimage.Size.Width)
        If zmax < iPixels Then
            ' Continues from the x and y left by the character loop. With 10 characters in a 4x4
            ' square, it fills (2,2), (3,2) and then (0,3) through (3,3), which is six pixels.
            While zmax < iPixels
                ' A space encodes as White. Decoding therefore returns the message followed by
                ' trailing spaces, six of them in the example above.
                messageimage.SetPixel(x, y, Encode(" "c))
                x = x + 1
                zmax = zmax + 1
                If x = iWidth Then
                    x = 0
                    y = y + 1
                End If
            End While

        End If

        PictureBox1.Image = messageimage

    End Sub

    ''' <summary>
    ''' Reads every pixel of the displayed image in the same row-major order and appends one decoded
    ''' character per pixel to txtMessage. The result therefore always has width × height
    ''' characters, padding spaces included. It appends rather than replaces, which is why
    ''' cmdDecode_Click clears the text first.
    ''' </summary>
    Private Sub DecodeImage()
        ' DirectCast throws an InvalidCastException if the displayed image is not a Bitmap.
        messageimage = DirectCast(PictureBox1.Image, Bitmap)

        Dim iWidth As Integer = messageimage.Size.Width

        Dim iHeight As Integer = messageimage.Size.Height

        x = 0
        y = 0
        z = 0
        ' Every pixel is read, so a 4x4 image always yields 16 characters.
        zmax = iHeight * iWidth

        Progress.Value = 0
        Progress.Maximum = zmax
        While z <> zmax

            ' The text box is reassigned once per pixel, so a 4x4 image updates it 16 times.
            txtMessage.Text = txtMessage.Text & Decode(messageimage.GetPixel(x, y))
            z = z + 1
            x = x + 1
            Progress.Increment(1)
            If x = iWidth Then
                x = 0
                y = y + 1
            End If
        End While



    End Sub


    ''' <summary>
    ''' A one-to-one table covering the 26 uppercase letters, 26 lowercase letters, the digits,
    ''' space and . ? ! ' , : &amp;. Each of these maps to a distinct named color, which Decode maps
    ''' back. Case matters: "A" becomes AliceBlue and "a" becomes DarkKhaki. Any change here needs
    ''' the matching change in Decode.
    ''' </summary>
    Public Function Encode(ByVal t As Char) As Color

        Select Case t
            Case "A"c
                Return Color.AliceBlue
            Case "B"c
                Return Color.AntiqueWhite
            Case "C"c
                Return Color.Aqua
            Case "D"c
                Return Color.Aquamarine
            Case "E"c
                Return Color.Azure
            Case "F"c
                Return Color.Beige
            Case "G"c
                Return Color.Bisque
            Case "H"c
                Return Color.Black
            Case "I"c
                Return Color.BlanchedAlmond
            Case "J"c
                Return Color.Blue
            Case "K"c
                Return Color.BlueViolet
            Case "L"c
                Return Color.Brown
            Case "M"c
                Return Color.BurlyWood
            Case "N"c
                Return Color.CadetBlue
            Case "O"c
                Return Color.Chartreuse
            Case "P"c
                Return Color.Chocolate
            Case "Q"c
                Return Color.Coral
            Case "R"c
                Return Color.CornflowerBlue
            Case "S"c
                Return Color.Cornsilk
            Case "T"c
                Return Color.Crimson
            Case "U"c
                Return Color.LightPink
            Case "V"c
                Return Color.DarkBlue
            Case "W"c
                Return Color.DarkCyan
            Case "X"c
                Return Color.DarkGoldenrod
            Case "Y"c
                Return Color.DarkGray
            Case "Z"c
                Return Color.DarkGreen
            Case "a"c
                Return Color.DarkKhaki
            Case "b"c
                Return Color.DarkMagenta
            Case "c"c
                Return Color.DarkOliveGreen
            Case "d"c
                Return Color.DarkOrange
            Case "e"c
                Return Color.DarkOrchid
            Case "f"c
                Return Color.DarkRed
            Case "g"c
                Return Color.DarkSalmon
            Case "h"c
                Return Color.DarkSeaGreen
            Case "i"c
                Return Color.DarkSlateBlue
            Case "j"c
                Return Color.DarkSlateGray
            Case "k"c
                Return Color.DarkTurquoise
            Case "l"c
                Return Color.DarkViolet
            Case "m"c
                Return Color.DeepPink
            Case "n"c
                Return Color.DeepSkyBlue
            Case "o"c
                Return Color.DimGray
            Case "p"c
                Return Color.DodgerBlue
            Case "q"c
                Return Color.Firebrick
            Case "r"c
                Return Color.FloralWhite
            Case "s"c
                Return Color.ForestGreen
            Case "t"c
                Return Color.Fuchsia
            Case "u"c
                Return Color.Gainsboro
            Case "v"c
                Return Color.GhostWhite
            Case "w"c
                Return Color.Gold
            Case "x"c
                Return Color.Goldenrod
            Case "y"c
                Return Color.Gray
            Case "z"c
                Return Color.Green
            Case " "c
                Return Color.White
            Case "."c
                Return Color.GreenYellow
            Case "?"c
                Return Color.Honeydew
            Case "!"c
                Return Color.HotPink
            Case "'"c
                Return Color.IndianRed
            Case ","c
                Return Color.Indigo
            Case ":"c
                Return Color.Ivory
            Case "&"c
                Return Color.Khaki
            Case "1"c
                Return Color.Lavender
            Case "2"c
                Return Color.LavenderBlush
            Case "3"c
                Return Color.LawnGreen
            Case "4"c
                Return Color.LemonChiffon
            Case "5"c
                Return Color.LightBlue
            Case "6"c
                Return Color.LightCoral
            Case "7"c
                Return Color.LightCyan
            Case "8"c
                Return Color.LightGoldenrodYellow
            Case "9"c
                Return Color.LightGray
            Case "0"c
                Return Color.LightGreen
            ' Characters outside the table, including newlines and tabs, become Red. Decode does
            ' not list Red, so these come back as "_".
            Case Else

                Return Color.Red
        End Select
    End Function

    ''' <summary>
    ''' Reverses Encode by comparing ARGB integers rather than Color values. A pixel read from a
    ''' bitmap carries no color name, so comparing Color values directly would not match the named
    ''' constants. Branches are tested in order and the first match wins.
    ''' </summary>
    Public Function Decode(ByVal c As Color) As Char
        Dim colornumber As Integer
        colornumber = c.ToArgb





        If colornumber = Color.AliceBlue.ToArgb Then
            Return "A"c
        ElseIf colornumber = Color.AntiqueWhite.ToArgb Then
            Return "B"c
        ElseIf colornumber = Color.Aqua.ToArgb Then
            Return "C"c
        ElseIf colornumber = Color.Aquamarine.ToArgb Then
            Return "D"c
        ElseIf colornumber = Color.Azure.ToArgb Then
            Return "E"c
        ElseIf colornumber = Color.Beige.ToArgb Then
            Return "F"c
        ElseIf colornumber = Color.Bisque.ToArgb Then
            Return "G"c
        ElseIf colornumber = Color.Black.ToArgb Then
            Return "H"c
        ElseIf colornumber = Color.BlanchedAlmond.ToArgb Then
            Return "I"c
        ElseIf colornumber = Color.Blue.ToArgb Then
            Return "J"c
        ElseIf colornumber = Color.BlueViolet.ToArgb Then
            Return "K"c
        ElseIf colornumber = Color.Brown.ToArgb Then
            Return "L"c
        ElseIf colornumber = Color.BurlyWood.ToArgb Then
            Return "M"c
        ElseIf colornumber = Color.CadetBlue.ToArgb Then
            Return "N"c
        ElseIf colornumber = Color.Chartreuse.ToArgb Then
            Return "O"c
        ElseIf colornumber = Color.Chocolate.ToArgb Then
            Return "P"c
        ElseIf colornumber = Color.Coral.ToArgb Then
            Return "Q"c
        ElseIf colornumber = Color.CornflowerBlue.ToArgb Then
            Return "R"c
        ElseIf colornumber = Color.Cornsilk.ToArgb Then
            Return "S"c
        ElseIf colornumber = Color.Crimson.ToArgb Then
            Return "T"c
        ElseIf colornumber = Color.LightPink.ToArgb Then
            Return "U"c
        ElseIf colornumber = Color.DarkBlue.ToArgb Then
            Return "V"c
        ElseIf colornumber = Color.DarkCyan.ToArgb Then
            Return "W"c
        ElseIf colornumber = Color.DarkGoldenrod.ToArgb Then
            Return "X"c
        ElseIf colornumber = Color.DarkGray.ToArgb Then
            Return "Y"c
        ElseIf colornumber = Color.DarkGreen.ToArgb Then
            Return "Z"c
        ElseIf colornumber = Color.DarkKhaki.ToArgb Then
            Return "a"c
        ElseIf colornumber = Color.DarkMagenta.ToArgb Then
            Return "b"c
        ElseIf colornumber = Color.DarkOliveGreen.ToArgb Then
            Return "c"c
        ElseIf colornumber = Color.DarkOrange.ToArgb Then
            Return "d"c
        ElseIf colornumber = Color.DarkOrchid.ToArgb Then
            Return "e"c
        ElseIf colornumber = Color.DarkRed.ToArgb Then
            Return "f"c
        ElseIf colornumber = Color.DarkSalmon.ToArgb Then
            Return "g"c
        ElseIf colornumber = Color.DarkSeaGreen.ToArgb Then
            Return "h"c
        ElseIf colornumber = Color.DarkSlateBlue.ToArgb Then
            Return "i"c
        ElseIf colornumber = Color.DarkSlateGray.ToArgb Then
            Return "j"c
        ElseIf colornumber = Color.DarkTurquoise.ToArgb Then
            Return "k"c
        ElseIf colornumber = Color.DarkViolet.ToArgb Then
            Return "l"c
        ElseIf colornumber = Color.DeepPink.ToArgb Then
            Return "m"c
        ElseIf colornumber = Color.DeepSkyBlue.ToArgb Then
            Return "n"c
        ElseIf colornumber = Color.DimGray.ToArgb Then
            Return "o"c
        ElseIf colornumber = Color.DodgerBlue.ToArgb Then
            Return "p"c
        ElseIf colornumber = Color.Firebrick.ToArgb Then
            Return "q"c
        ElseIf colornumber = Color.FloralWhite.ToArgb Then
            Return "r"c
        ElseIf colornumber = Color.ForestGreen.ToArgb Then
            Return "s"c
        ElseIf colornumber = Color.Fuchsia.ToArgb Then
            Return "t"c
        ElseIf colornumber = Color.Gainsboro.ToArgb Then
            Return "u"c
        ElseIf colornumber = Color.GhostWhite.ToArgb Then
            Return "v"c
        ElseIf colornumber = Color.Gold.ToArgb Then
            Return "w"c
        ElseIf colornumber = Color.Goldenrod.ToArgb Then
            Return "x"c
        ElseIf colornumber = Color.Gray.ToArgb Then
            Return "y"c
        ElseIf colornumber = Color.Green.ToArgb Then
            Return "z"c
        ElseIf colornumber = Color.White.ToArgb Then
            Return " "c
        ElseIf colornumber = Color.GreenYellow.ToArgb Then
            Return "."c
        ElseIf colornumber = Color.Honeydew.ToArgb Then
            Return "?"c
        ElseIf colornumber = Color.HotPink.ToArgb Then
            Return "!"c
        ElseIf colornumber = Color.IndianRed.ToArgb Then
            Return "'"c
        ElseIf colornumber = Color.Indigo.ToArgb Then
            Return ","c
        ElseIf colornumber = Color.Ivory.ToArgb Then
            Return ":"c
        ElseIf colornumber = Color.Khaki.ToArgb Then
            Return "&"c
        ElseIf colornumber = Color.Lavender.ToArgb Then
            Return "1"c
        ElseIf colornumber = Color.LavenderBlush.ToArgb Then
            Return "2"c
        ElseIf colornumber = Color.LawnGreen.ToArgb Then
            Return "3"c
        ElseIf colornumber = Color.LemonChiffon.ToArgb Then
            Return "4"c
        ElseIf colornumber = Color.LightBlue.ToArgb Then
            Return "5"c
        ElseIf colornumber = Color.LightCoral.ToArgb Then
            Return "6"c
        ElseIf colornumber = Color.LightCyan.ToArgb Then
            Return "7"c
        ElseIf colornumber = Color.LightGoldenrodYellow.ToArgb Then
            Return "8"c
        ElseIf colornumber = Color.LightGray.ToArgb Then
            Return "9"c
        ElseIf colornumber = Color.LightGreen.ToArgb Then
            Return "0"c
        Else

            ' Returned for any unlisted value, including Encode's Red fallback and any pixel whose
            ' color differs even slightly from a listed one.
            Return "_"c
        End If
    End Function
    Public Function DecodeGif(ByVal c As Color) As Char
        Dim colornumber As Integer
        colornumber = c.ToArgb

        If colornumber = Color.AliceBlue.ToArgb Then
            Return "A"c
        ElseIf colornumber = Color.AntiqueWhite.ToArgb Then
            Return "B"c
        ElseIf colornumber = Color.Aqua.ToArgb Then
            Return "C"c
        ElseIf colornumber = Color.Aquamarine.ToArgb Then
            Return "D"c
        ElseIf colornumber = Color.Azure.ToArgb Then
            Return "E"c
        ElseIf colornumber = Color.Beige.ToArgb Then
            Return "F"c
        ElseIf colornumber = Color.Bisque.ToArgb Then
            Return "G"c
        ElseIf colornumber = Color.Black.ToArgb Then
            Return "H"c
        ElseIf colornumber = Color.BlanchedAlmond.ToArgb Then
            Return "I"c
        ElseIf colornumber = Color.Blue.ToArgb Then
            Return "J"c
        ElseIf colornumber = Color.BlueViolet.ToArgb Then
            Return "K"c
        ElseIf colornumber = Color.Brown.ToArgb Then
            Return "L"c
        ElseIf colornumber = Color.BurlyWood.ToArgb Then
            Return "M"c
        ElseIf colornumber = Color.CadetBlue.ToArgb Then
            Return "N"c
        ElseIf colornumber = Color.Chartreuse.ToArgb Then
            Return "O"c
        ElseIf colornumber = Color.Chocolate.ToArgb Then
            Return "P"c
        ElseIf colornumber = Color.Coral.ToArgb Then
            Return "Q"c
        ElseIf colornumber = Color.CornflowerBlue.ToArgb Then
            Return "R"c
        ElseIf colornumber = Color.Cornsilk.ToArgb Then
            Return "S"c
        ElseIf colornumber = Color.Crimson.ToArgb Then
            Return "T"c
        ElseIf colornumber = Color.LightPink.ToArgb Then
            Return "U"c
        ElseIf colornumber = Color.DarkBlue.ToArgb Then
            Return "V"c
        ElseIf colornumber = Color.DarkCyan.ToArgb Then
            Return "W"c
        ElseIf colornumber = Color.DarkGoldenrod.ToArgb Then
            Return "X"c
        ElseIf colornumber = Color.DarkGray.ToArgb Then
            Return "Y"c
        ElseIf colornumber = Color.DarkGreen.ToArgb Then
            Return "Z"c
        ElseIf colornumber = Color.DarkKhaki.ToArgb Then
            Return "a"c
        ElseIf colornumber = Color.DarkMagenta.ToArgb Then
            Return "b"c
        ElseIf colornumber = Color.DarkOliveGreen.ToArgb Then
            Return "c"c
        ElseIf colornumber = Color.DarkOrange.ToArgb Then
            Return "d"c
        ElseIf colornumber = Color.DarkOrchid.ToArgb Then
            Return "e"c
        ElseIf colornumber = Color.DarkRed.ToArgb Then
            Return "f"c
        ElseIf colornumber = Color.DarkSalmon.ToArgb Then
            Return "g"c
        ElseIf colornumber = Color.DarkSeaGreen.ToArgb Then
            Return "h"c
        ElseIf colornumber = Color.DarkSlateBlue.ToArgb Then
            Return "i"c
        ElseIf colornumber = Color.DarkSlateGray.ToArgb Then
            Return "j"c
        ElseIf colornumber = Color.DarkTurquoise.ToArgb Then
            Return "k"c
        ElseIf colornumber = Color.DarkViolet.ToArgb Then
            Return "l"c
        ElseIf colornumber = Color.DeepPink.ToArgb Then
            Return "m"c
        ElseIf colornumber = Color.DeepSkyBlue.ToArgb Then
            Return "n"c
        ElseIf colornumber = Color.DimGray.ToArgb Then
            Return "o"c
        ElseIf colornumber = Color.DodgerBlue.ToArgb Then
            Return "p"c
        ElseIf colornumber = Color.Firebrick.ToArgb Then
            Return "q"c
        ElseIf colornumber = Color.FloralWhite.ToArgb Then
            Return "r"c
        ElseIf colornumber = Color.ForestGreen.ToArgb Then
            Return "s"c
        ElseIf colornumber = Color.Fuchsia.ToArgb Then
            Return "t"c
        ElseIf colornumber = Color.Gainsboro.ToArgb Then
            Return "u"c
        ElseIf colornumber = Color.GhostWhite.ToArgb Then
            Return "v"c
        ElseIf colornumber = Color.Gold.ToArgb Then
            Return "w"c
        ElseIf colornumber = Color.Goldenrod.ToArgb Then
            Return "x"c
        ElseIf colornumber = Color.Gray.ToArgb Then
            Return "y"c
        ElseIf colornumber = Color.Green.ToArgb Then
            Return "z"c
        ElseIf colornumber = Color.White.ToArgb Then
            Return " "c
        ElseIf colornumber = Color.GreenYellow.ToArgb Then
            Return "."c
        ElseIf colornumber = Color.Honeydew.ToArgb Then
            Return "?"c
        ElseIf colornumber = Color.HotPink.ToArgb Then
            Return "!"c
        ElseIf colornumber = Color.IndianRed.ToArgb Then
            Return "'"c
        ElseIf colornumber = Color.Indigo.ToArgb Then
            Return ","c
        ElseIf colornumber = Color.Ivory.ToArgb Then
            Return ":"c
        ElseIf colornumber = Color.Khaki.ToArgb Then
            Return "&"c
        ElseIf colornumber = Color.Lavender.ToArgb Then
            Return "1"c
        ElseIf colornumber = Color.LavenderBlush.ToArgb Then
            Return "2"c
        ElseIf colornumber = Color.LawnGreen.ToArgb Then
            Return "3"c
        ElseIf colornumber = Color.LemonChiffon.ToArgb Then
            Return "4"c
        ElseIf colornumber = Color.LightBlue.ToArgb Then
            Return "5"c
        ElseIf colornumber = Color.LightCoral.ToArgb Then
            Return "6"c
        ElseIf colornumber = Color.LightCyan.ToArgb Then
            Return "7"c
        ElseIf colornumber = Color.LightGoldenrodYellow.ToArgb Then
            Return "8"c
        ElseIf colornumber = Color.LightGray.ToArgb Then
            Return "9"c
        ElseIf colornumber = Color.LightGreen.ToArgb Then
            Return "0"c
        Else

            Return "_"c
        End If
    End Function
    ''' <summary>
    ''' Only the right button opens the context menu, which appears at the current screen position
    ''' of the cursor.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mnuPicture.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Only shows the dialog. The image is loaded in OpenImageFileDialog_FileOk.
    ''' </summary>
    Private Sub OpenImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenImageToolStripMenuItem.Click
        If CheckVersion() = True Then
            OpenImageFileDialog.ShowDialog()
        Else
            MakMessage()
        End If

    End Sub
    Private Sub OpenImageFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenImageFileDialog.FileOk
        If CheckVersion() = True Then
            PictureBox1.ImageLocation = OpenImageFileDialog.FileName
            ' The previous image is kept until the new one is assigned, so the picture box never
            ' shows a disposed image. Image.FromFile keeps the file locked until the image is
            ' disposed, which is why SaveImage works from a copy.
            Dim oldImg As Image = img
            img = Image.FromFile(OpenImageFileDialog.FileName)
            PictureBox1.Image = img
            If oldImg IsNot Nothing Then oldImg.Dispose()
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Sets the dialog filters: the open dialogs also offer All files, while the save dialogs allow
    ''' a single type. If the trial has ended, the expiry notice appears once at startup, but the
    ''' form still opens.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenImageFileDialog.Filter = "Bitmap (*.bmp)|*.bmp|All files (*.*)|*.*"
        SaveImageFileDialog.Filter = "Bitmap (*.bmp)|*.bmp"
        SaveTextFileDialog.Filter = "Text (*.txt)|*.txt"
        OpenTextFileDialog.Filter = "Text (*.txt)|*.txt|All files (*.*)|*.*"
        If CheckVersion() = False Then
            MsgBox("Trial Period has expired. Please purchase the full version." & vbCrLf & " http://www.vendor.example", MsgBoxStyle.OkOnly, "Product Expiration")

        End If
    End Sub
    ''' <summary>
    ''' Copies the displayed image into a fresh Bitmap, then disposes the original and the old img
    ''' before writing. This releases any file that Image.FromFile still holds, so the same path can
    ''' be deleted and rewritten. The copy then becomes both img and the displayed image.
    ''' </summary>
    Private Sub SaveImage(ByVal Path As String)
        ' Nothing is shown, so there is nothing to write.
        If PictureBox1.Image Is Nothing Then Return
        Dim oldImg As Image = img
        img = New Bitmap(PictureBox1.Image)
        PictureBox1.Image.Dispose()
        If oldImg IsNot Nothing Then oldImg.Dispose()
        PictureBox1.ImageLocation = Nothing
        ' The format is chosen by a substring test on the path, with ".bmp" checked first. A path
        ' such as "x.bmp" writes a BMP and "x.gif" writes a GIF. A path containing neither writes
        ' no file, yet it is still set as ImageLocation.
        If Path.Contains(".bmp") Then
            If System.IO.File.Exists(Path) Then
                Try
                    ' An IOException during the delete is swallowed, and Save then tries to write
                    ' over the existing file. Other exception types propagate.
                    System.IO.File.Delete(Path)
                Catch ex As System.IO.IOException
                    ' ignore
                End Try
            End If
            img.Save(Path, System.Drawing.Imaging.ImageFormat.Bmp)
        ElseIf Path.Contains(".gif") Then
            img.Save(Path, System.Drawing.Imaging.ImageFormat.Gif)
        End If
        PictureBox1.Image = img
        PictureBox1.ImageLocation = Path
    End Sub

    ''' <summary>
    ''' Returns silently when no image is shown. The text is cleared because DecodeImage appends to
    ''' it.
    ''' </summary>
    Private Sub cmdDecode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecode.Click
        If CheckVersion() = True Then
            If PictureBox1.Image Is Nothing Then Return
            txtMessage.Text = ""
            DecodeImage()
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Places the displayed image on the clipboard; it does nothing when the picture box is empty.
    ''' </summary>
    Sub CopyImage()
        If Not (PictureBox1.Image Is Nothing) Then
            Clipboard.SetDataObject(PictureBox1.Image)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the displayed image only when the clipboard holds an image. The img field is not
    ''' updated, so it still refers to the last file image.
    ''' </summary>
    Sub PasteImage()
        If Clipboard.ContainsImage Then
            PictureBox1.Image = Clipboard.GetImage
        End If
    End Sub

    ''' <summary>
    ''' Opens the save dialog only when an image is shown. The actual writing happens in
    ''' SaveImageFileDialog_FileOk.
    ''' </summary>
    Private Sub SaveImageToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem1.Click
        If CheckVersion() = True Then
            If Not PictureBox1.Image Is Nothing Then
                SaveImageFileDialog.ShowDialog()
            End If
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Not gated by CheckVersion itself, but the save dialog is opened only from handlers that are.
    ''' </summary>
    Private Sub SaveImageFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveImageFileDialog.FileOk
        SaveImage(SaveImageFileDialog.FileName)
    End Sub

    Private Sub cmdCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyToClipboard.Click
        If CheckVersion() = True Then
            CopyImage()
        Else
            MakMessage()
        End If

    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        If CheckVersion() = True Then
            PasteImage()
        Else
            MakMessage()
        End If

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        If CheckVersion() = True Then
            CopyImage()
        Else
            MakMessage()
        End If

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        If CheckVersion() = True Then
            PasteImage()
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Hides the context menu as soon as the pointer leaves it.
    ''' </summary>
    Private Sub mnuPicture_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicture.MouseLeave
        mnuPicture.Hide()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' After the printer dialog is confirmed, builds a new PrintDocument wired to pd_PrintPage,
    ''' opens a reader over the message, prints, and closes the reader. Any exception along the way
    ''' is shown in a message box instead of propagating.
    ''' </summary>
    Private Sub PrintToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem1.Click
        If CheckVersion() = True Then

            If (PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Dim doc As New System.Drawing.Printing.PrintDocument

                Try
                    ' The reader is a field so that pd_PrintPage can keep reading from it across
                    ' pages.
                    txtread = New System.IO.StringReader(txtMessage.Text)
                    Try

                        ' Prints in the same font the text box uses.
                        printFont = txtMessage.Font


                        ' The handler is attached to a fresh document on each print, so each
                        ' document has exactly one PrintPage handler.
                        AddHandler doc.PrintPage, AddressOf Me.pd_PrintPage

                        ' Stored in PrintDoc so that pd_PrintPage can read its DocumentName for
                        ' the page header.
                        Me.PrintDoc = doc
                        Me.PrintDoc.PrinterSettings = Me.PrintDialog1.PrinterSettings
                        Me.PrintDoc.PrinterSettings.PrinterName = Me.PrintDialog1.PrinterSettings.PrinterName

                        Me.printDate = DateTime.Now

                        ' Print runs synchronously and raises PrintPage once per page until
                        ' HasMorePages is False. The reader therefore stays open for every page
                        ' and is closed in the Finally block only afterwards.
                        Me.PrintDoc.Print()

                    Finally
                        ' close the message reader
                        Me.txtread.Close()

                    End Try
                Catch ex As Exception
                    ' catch exception 
                    MessageBox.Show(ex.Message)
                End Try

            End If

        Else
            MakMessage()
        End If
    End Sub

    ''' <summary>
    ''' Each page begins with a header line and then prints up to linesPerPage-1 message lines from
    ''' txtread. For example, a margin height of 900 and a font height of 18 give 50 lines per page:
    ''' the header plus 49 message lines. A 120-line message then prints pages with 49, 49 and 22
    ''' message lines.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing

        ' lines per page = margin height / font height
        linesPerPage = ev.MarginBounds.Height / Me.printFont.GetHeight(ev.Graphics)

        ' header line with document name and print date
        line = Me.PrintDoc.DocumentName & " " & Me.printDate.ToString & vbCrLf

        ' next line 
        yPos = topMargin + count * Me.printFont.GetHeight(ev.Graphics)
        ' draw text 
        ev.Graphics.DrawString(line, Me.printFont, Brushes.Black, leftMargin, yPos, New StringFormat)
        ' The header occupies the first line slot, so message lines start one font height lower.
        count += 1
        ' count is an Integer compared against a Single. A fractional value such as 50.5 lets
        ' count reach 50, giving 51 lines on the page.
        While count < linesPerPage
            line = Me.txtread.ReadLine
            ' The reader is exhausted, so this page is the last one.
            If line Is Nothing Then
                Exit While
            End If
            ' next line 
            yPos = topMargin + count * Me.printFont.GetHeight(ev.Graphics)
            ' draw text 
            ev.Graphics.DrawString(line, Me.printFont, Brushes.Black, leftMargin, yPos, New StringFormat)
            count += 1
        End While
        ' If more lines exist, print another page 
        If Not (line Is Nothing) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
        End If

    End Sub


    ''' <summary>
    ''' Opens a help HTML file expected in the application's startup folder.
    ''' </summary>
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click

        Dim strPath As String = System.Windows.Forms.Application.StartupPath
        strPath = strPath & "\SecureMessageHelp.html"
        Help.ShowHelp(Me, strPath)


    End Sub
    ''' <summary>
    ''' WriteAllText creates the file or overwrites it completely.
    ''' </summary>
    Private Sub SaveText(ByVal path As String)

        System.IO.File.WriteAllText(path, txtMessage.Text)
    End Sub
    ''' <summary>
    ''' Replaces the text box contents with the file's text. No decoding is done.
    ''' </summary>
    Private Sub OpenText(ByVal path As String)
        txtMessage.Text = System.IO.File.ReadAllText(path)

    End Sub

    ''' <summary>
    ''' Opens the save dialog only when there is text to save.
    ''' </summary>
    Private Sub SaveTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveTextToolStripMenuItem.Click
        If CheckVersion() = True Then

            If txtMessage.Text <> "" Then
                SaveTextFileDialog.ShowDialog()
            End If
        Else
            MakMessage()
        End If


    End Sub

    Private Sub OpenTextToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTextToolStripMenuItem1.Click
        If CheckVersion() = True Then
            OpenTextFileDialog.ShowDialog()
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Checks the trial and empty text again before writing the chosen file.
    ''' </summary>
    Private Sub SaveTextFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveTextFileDialog.FileOk
        If CheckVersion() = True Then
            If txtMessage.Text <> "" Then
                SaveText(SaveTextFileDialog.FileName)
            End If
        Else
            MakMessage()
        End If
    End Sub

    ''' <summary>
    ''' The text is loaded only after the user confirms a file in the dialog.
    ''' </summary>
    Private Sub OpenTextFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenTextFileDialog.FileOk
        If CheckVersion() = True Then
            OpenText(OpenTextFileDialog.FileName)
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Behaves like SaveImageToolStripMenuItem1_Click: the dialog opens only when an image is
    ''' shown.
    ''' </summary>
    Private Sub SaveToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem1.Click
        If CheckVersion() = True Then
            If Not PictureBox1.Image Is Nothing Then
                SaveImageFileDialog.ShowDialog()
            End If
        Else
            MakMessage()
        End If

    End Sub

    ''' <summary>
    ''' Behaves like OpenImageToolStripMenuItem_Click: the image is loaded in
    ''' OpenImageFileDialog_FileOk.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        If CheckVersion() = True Then
            OpenImageFileDialog.ShowDialog()
        Else
            MakMessage()
        End If
    End Sub

    ''' <summary>
    ''' The about box opens modally and is not gated by CheckVersion.
    ''' </summary>
    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        SelvaniaAboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' The trial lasts 10 days from the creation time of the common application data folder. If
    ''' that folder was created at time T, this returns True until T plus 10 days and False
    ''' afterwards.
    ''' </summary>
    Private Function CheckVersion()
        Dim VersionExpires As Date = System.IO.File.GetCreationTime(Application.CommonAppDataPath)
        VersionExpires = DateAdd(DateInterval.Day, 10, VersionExpires)

        ' Compare returns a positive value only when now is later than the expiry, so the exact
        ' expiry instant still counts as valid.
        If Date.Compare(Date.Now, VersionExpires) > 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Shows the same expiry text that Form1_Load shows at startup.
    ''' </summary>
    Private Sub MakMessage()
        MsgBox("Trial Period has expired. Please purchase the full version." & vbCrLf & " http://www.vendor.example", MsgBoxStyle.OkOnly, "Product Expiration")
    End Sub

End Class
