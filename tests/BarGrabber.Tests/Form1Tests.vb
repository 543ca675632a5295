''' <summary>
''' Drives Form1 end to end: each test builds a .bar file in the temp folder from byte parts, opens
''' it through the form's own Open Bar File button, and checks the listed names, the extracted files
''' and the shown details. WriteBar joins the parts, Marker builds the header that precedes each
''' picture, and Picture renders real images where the preview must load them. ClickAnswering lets a
''' button open modal windows while a timer closes them and records their captions, so every click
''' runs without a user.
''' </summary>
Public Class Form1Tests

    Private Shared ReadOnly PngMarker As Byte() = Marker("image/png")
    Private Shared ReadOnly BmpMarker As Byte() = Marker("image/bmp")
    ''' <summary>
    ''' Placed first, these bytes make the form number pictures 1, 2 and so on in file order rather
    ''' than from a table, as the flagged tests show.
    ''' </summary>
    Private Shared ReadOnly NumberingFlag As Byte() = {103, 101, 0, 99}

    ''' <summary>The 12 bytes "0C 00 image/xxx 00" that stand before each picture.</summary>
    Private Shared Function Marker(ByVal Mime As String) As Byte()
        Return {CByte(12), CByte(0)}.Concat(Text.Encoding.ASCII.GetBytes(Mime)).Concat({CByte(0)}).ToArray()
    End Function

    Private Shared Function Picture(ByVal Width As Integer, ByVal Height As Integer, ByVal Format As Drawing.Imaging.ImageFormat) As Byte()
        Using Image As New Drawing.Bitmap(Width, Height), Stream As New MemoryStream()
            Image.Save(Stream, Format)
            Return Stream.ToArray()
        End Using
    End Function

    Private Shared Function WriteBar(ParamArray Parts As Byte()()) As String
        Dim File As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".bar")
        ' Parts are joined in argument order with nothing between them; each call gets a fresh
        ' GUID name, so tests do not share a file.
        IO.File.WriteAllBytes(File, Parts.SelectMany(Function(Part) Part).ToArray())
        Return File
    End Function

    ''' <summary>
    ''' Clicks the button and answers each dialog or message box that it opens: the caption of
    ''' each is recorded, and its accept button is pressed, or it is closed.
    ''' </summary>
    Private Shared Function ClickAnswering(ByVal Form As Form, ByVal Button As Button) As List(Of String)
        Dim Captions As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message loop
        ' of any modal window that the click opens.
        Using Answer As New Timer()
            Answer.Interval = 200
            AddHandler Answer.Tick,
                Sub()
                    ' ToArray takes a snapshot, because closing a form changes OpenForms while the
                    ' loop runs.
                    For Each Other As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If Other IsNot Form AndAlso Other.Visible Then
                            ' A window that is still open at the next tick is recorded again, so
                            ' most callers check captions with Contains.
                            Captions.Add(Other.Text)
                            If Other.AcceptButton IsNot Nothing Then
                                Other.AcceptButton.PerformClick()
                            Else
                                Other.Close()
                            End If
                        End If
                    Next
                End Sub
            Answer.Start()
            ' PerformClick returns only when the click handler and its modal windows are done;
            ' leaving the Using block then disposes the timer.
            Button.PerformClick()
        End Using
        Return Captions
    End Function

    ''' <summary>Shows a new Form1 and opens the file through Open Bar File.</summary>
    Private Shared Function OpenBar(ByVal File As String, Optional ByRef Captions As List(Of String) = Nothing) As Form1
        Dim Form As New Form1()
        Form.Show()
        ' Presetting FileName means the dialog returns this path when ClickAnswering accepts it.
        Form.OpenFileDialog1.FileName = File
        Captions = ClickAnswering(Form, Form.Open_Bar_File)
        Return Form
    End Function

    <Fact>
    Public Sub OpenBarFile_ListsPicturesNumberedByTable()
        Dim Png1 As Byte() = {137, 80, 78, 71, 1, 2}
        Dim Png2 As Byte() = {137, 80, 78, 71, 3, 4, 5}
        Dim Bmp As Byte() = {66, 77, 6, 7}
        ' The leading table decides the names, so these pictures come out as 528, 529 and 261
        ' instead of 1 to 3, and the BMP marker gives its picture the .bmp extension.
        Dim File = WriteBar(New Byte() {0, 6, 0, &H10, 2, 1, 0, 6, 0, 5, 1, 0}, PngMarker, Png1, PngMarker, Png2, BmpMarker, Bmp)
        Using Form = OpenBar(File)
            Assert.Equal({"528.png", "529.png", "261.bmp"}, Form.Bar_Files.Items.Cast(Of String)())
            ' Each listed picture is also written to the temp folder under its listed name,
            ' holding exactly the bytes between its marker and the next one.
            Assert.Equal(Png1, IO.File.ReadAllBytes(Path.GetTempPath() & "528.png"))
            Assert.Equal(Png2, IO.File.ReadAllBytes(Path.GetTempPath() & "529.png"))
            Assert.Equal(Bmp, IO.File.ReadAllBytes(Path.GetTempPath() & "261.bmp"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenBarFile_NumbersPicturesInOrderWhenFlagged()
        Dim File = WriteBar(NumberingFlag, PngMarker, New Byte() {137, 80, 78, 71, 1}, PngMarker, New Byte() {137, 80, 78, 71, 2})
        Using Form = OpenBar(File)
            Assert.Equal({"1.png", "2.png"}, Form.Bar_Files.Items.Cast(Of String)())
        End Using
        ' A file may end in a byte that starts one of the searched patterns.
        Dim Last As Byte() = {137, 80, 78, 71, 12}
        Using Form = OpenBar(WriteBar(NumberingFlag, PngMarker, Last))
            Assert.Equal({"1.png"}, Form.Bar_Files.Items.Cast(Of String)())
            ' The final picture runs to the end of the file and keeps that last byte.
            Assert.Equal(Last, IO.File.ReadAllBytes(Path.GetTempPath() & "1.png"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenBarFile_WithoutPicture_ShowsError()
        Dim Captions As List(Of String) = Nothing
        Using Form = OpenBar(WriteBar(Text.Encoding.ASCII.GetBytes("no pictures here")), Captions)
            ' With no marker in the file, the form reports through a box captioned Error and lists
            ' nothing.
            Assert.Contains("Error", Captions)
            Assert.Empty(Form.Bar_Files.Items)
        End Using
    End Sub

    <Fact>
    Public Sub SelectPicture_ShowsMimeResolutionAndFitsPreview()
        ' Real images are needed here because selecting an item loads it into the preview and
        ' reads its size.
        Using Form = OpenBar(WriteBar(NumberingFlag, BmpMarker, Picture(2, 3, Drawing.Imaging.ImageFormat.Bmp), PngMarker, Picture(100, 2, Drawing.Imaging.ImageFormat.Png)))
            Form.Bar_Files.SelectedIndex = 0
            Assert.Equal("image/bmp", Form.Bar_MIME.Text)
            Assert.Equal("2 x 3", Form.Bar_Resolution.Text)
            ' The 2 x 3 picture is shown unscaled and centred, while the 100 x 2 one below is
            ' switched to Zoom so it fits.
            Assert.Equal(PictureBoxSizeMode.CenterImage, Form.Bar_Preview.SizeMode)
            ' The list allows several selections, so the first is cleared before index 1 is set.
            Form.Bar_Files.ClearSelected()
            Form.Bar_Files.SelectedIndex = 1
            Assert.Equal("image/png", Form.Bar_MIME.Text)
            Assert.Equal("100 x 2", Form.Bar_Resolution.Text)
            Assert.Equal(PictureBoxSizeMode.Zoom, Form.Bar_Preview.SizeMode)
        End Using
    End Sub

    <Fact>
    Public Sub SaveGrafic_CopiesSelectedPicturesOnly()
        Dim Png1 As Byte() = {137, 80, 78, 71, 1}
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Using Form = OpenBar(WriteBar(NumberingFlag, PngMarker, Png1, PngMarker, New Byte() {137, 80, 78, 71, 2}))
            Form.FolderBrowserDialog1.SelectedPath = Folder
            ' With nothing selected, saving shows Error and writes no file.
            Assert.Contains("Error", ClickAnswering(Form, Form.Save_Grafic))
            Assert.Empty(Directory.GetFiles(Folder))

            Form.Bar_Files.SetSelected(0, True)
            ' The caption is spelled as the form shows it; only the selected picture is copied.
            Assert.Contains("Sucess", ClickAnswering(Form, Form.Save_Grafic))
            Assert.Equal({Path.Combine(Folder, "1.png")}, Directory.GetFiles(Folder))
            Assert.Equal(Png1, IO.File.ReadAllBytes(Path.Combine(Folder, "1.png")))

            ' A file of the same name that already exists is overwritten, as the restored bytes
            ' show.
            IO.File.WriteAllBytes(Path.Combine(Folder, "1.png"), {0})
            Assert.Contains("Sucess", ClickAnswering(Form, Form.Save_Grafic))
            Assert.Equal(Png1, IO.File.ReadAllBytes(Path.Combine(Folder, "1.png")))
        End Using
    End Sub

    <Fact>
    Public Sub About_ShowsAboutBox()
        Using Form As New Form1()
            Form.Show()
            ' Exactly one caption is expected, so the about box must close at the first tick.
            Assert.Equal({"About"}, ClickAnswering(Form, Form.About))
        End Using
    End Sub

End Class
