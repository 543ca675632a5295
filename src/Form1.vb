''' <summary>
''' Extracts the PNG and BMP pictures embedded in a chosen bar file into the temp folder, lists
''' them, previews the selected one and copies the selected ones to a folder. The open handler reads
''' the whole file into memory and passes over its bytes three times: first to count pictures, find
''' the first record marker and set a numbering flag; then to give each picture a number; then to
''' find each picture's start signature and end marker. Each picture is written to TempPath, and two
''' list boxes are filled in step, one with display names and one with full temp paths. The preview
''' and save handlers rely on that shared index to map a selection in Bar_Files to its file in
''' Bar_Files_Path.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Path.GetTempPath ends with a directory separator, so file names are appended directly with
    ''' no extra backslash.
    ''' </summary>
    Dim TempPath As String = IO.Path.GetTempPath
    ''' <summary>
    ''' Filled by the open handler, one entry per picture slot; each entry becomes the base name of
    ''' that picture's temp file.
    ''' </summary>
    Dim Picture_Numbers() As String

    ''' <summary>
    ''' Finds the position of the last "." and returns every character after it, so "12.png" gives
    ''' "png". With no dot, Position stays 0 and the whole name comes back.
    ''' </summary>
    Private Function GetFileExtension(ByVal Filename As String) As String
        Dim Counter, Position As Integer

        For Counter = 1 To Filename.Length
            If Mid(Filename, Counter, 1) = "." Then
                Position = Counter
            End If
        Next Counter

        For Counter = (Position + 1) To Filename.Length
            GetFileExtension = GetFileExtension & Mid(Filename, Counter, 1)
        Next Counter

    End Function

    ''' <summary>
    ''' Works like GetFileExtension but splits on the last backslash, so "C:\a\b.png" gives "b.png".
    ''' </summary>
    Private Function GetFilename(ByVal Filename As String) As String
        Dim Counter, Position As Integer

        For Counter = 1 To Filename.Length
            If Mid(Filename, Counter, 1) = "\" Then
                Position = Counter
            End If
        Next Counter

        For Counter = (Position + 1) To Filename.Length
            GetFilename = GetFilename & Mid(Filename, Counter, 1)
        Next Counter

    End Function

    Private Sub Open_Bar_File_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Open_Bar_File.Click
        Dim Scanoffset As Long
        Dim Grafic_Counter, Grafic_Counter_End, Group_Counter, Picture_Number_Counter As Long
        Dim Group_Start, High_Hex, Low_Hex, Group_Size As String
        Dim File As String
        Dim Bytes As Array
        Dim Picture_Bytes() As Byte
        Dim Grafic_Offset(), Grafic_End() As Integer
        Dim Grafic_Names() As String
        Dim Start_Counter As Integer = -1
        Dim PictureCount As Long = 0
        Dim Number_In_Order As Boolean = False
        OpenFileDialog1.InitialDirectory = "C:\"
        OpenFileDialog1.Filter = "Bar Files (*.bar)|*.bar|All Files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            File = OpenFileDialog1.FileName

            Label1.Text = "Scanning Bar File"
            'Laden des Bar-Files in das Array bytes
            Bytes = My.Computer.FileSystem.ReadAllBytes(File)

            Label1.Text = "Reading Number of Pictures"
            ' First pass: counts one picture per occurrence of the first four-byte marker, keeps
            ' the first occurrence of the second marker, and sets the flag if the third marker
            ' appears anywhere.
            For Scanoffset = 0 To Bytes.Length - 1
                System.Windows.Forms.Application.DoEvents()
                ' The offset test keeps the three look-ahead reads inside the array; VB's And
                ' evaluates both sides, but the inner reads only happen once the test holds.
                If Bytes(Scanoffset) = 105 And Scanoffset < Bytes.Length - 3 Then
                    If Bytes(Scanoffset + 1) = 109 Then
                        If Bytes(Scanoffset + 2) = 97 Then
                            If Bytes(Scanoffset + 3) = 103 Then
                                PictureCount = PictureCount + 1
                            End If
                        End If
                    End If
                End If
                If Bytes(Scanoffset) = 12 And Scanoffset < Bytes.Length - 3 Then
                    If Bytes(Scanoffset + 1) = 0 Then
                        If Bytes(Scanoffset + 2) = 105 Then
                            If Bytes(Scanoffset + 3) = 109 Then
                                ' Only the first match counts. Start_Counter then serves as the
                                ' upper bound of the numbering scan and the lower bound of the
                                ' end-marker search.
                                If Start_Counter = -1 Then
                                    Start_Counter = Scanoffset + 12
                                End If
                            End If
                        End If
                    End If
                End If
                If Bytes(Scanoffset) = 103 And Scanoffset < Bytes.Length - 3 Then
                    If Bytes(Scanoffset + 1) = 101 Then
                        If Bytes(Scanoffset + 2) = 0 Then
                            If Bytes(Scanoffset + 3) = 99 Then
                                Number_In_Order = True
                            End If
                        End If
                    End If
                End If
                ' Maps the scan position onto 0 to 100 for the progress bar.
                ProgressBar1.Value = CInt((Scanoffset / (Bytes.Length - 1)) * 100)
            Next Scanoffset

            If Start_Counter = -1 Then
                MsgBox("No grafic file(s) included in this bar-file.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Error")
            Else

                'Berechnung der Bildnummer aus dem Offset
                Label1.Text = "Calculating Picture Numbers"
                ReDim Picture_Numbers(PictureCount - 1)

                ' When the flag was found, pictures are simply numbered 1 to PictureCount in file
                ' order; otherwise their numbers are read from group records located before
                ' Start_Counter.
                If Number_In_Order = True Then
                    For Scanoffset = 0 To PictureCount - 1
                        System.Windows.Forms.Application.DoEvents()
                        Picture_Numbers(Scanoffset) = CStr(Scanoffset + 1)
                        ProgressBar1.Value = CInt(((Scanoffset + 1) / PictureCount) * 100)
                    Next Scanoffset
                Else
                    For Scanoffset = 0 To Start_Counter
                        System.Windows.Forms.Application.DoEvents()
                        ' From here, any run-time error, such as reading past the array or writing
                        ' past Picture_Numbers, moves on to the next statement instead of stopping
                        ' the scan.
                        On Error Resume Next
                        If Bytes(Scanoffset) = 0 Then
                            If Bytes(Scanoffset + 1) = 6 Then
                                If Bytes(Scanoffset + 2) = 0 Then
                                    'Offset der Bildgröße
                                    Group_Size = Hex(Bytes(Scanoffset + 5))
                                    ' Hex and Convert.ToInt32 together turn the byte back into its
                                    ' value as a string; a byte of 2 gives "2", and the loop below
                                    ' then runs Group_Size + 1 times.
                                    Group_Size = Convert.ToInt32(Group_Size, 16)
                                    For Group_Counter = 0 To Group_Size
                                        ' Each byte is padded to two hex digits before the two are
                                        ' joined. High byte 1 with low byte 5 gives "0105" = 261;
                                        ' without the padding it would give "15" = 21.
                                        If Hex(Bytes(Scanoffset + 4)).Length = 1 Then
                                            High_Hex = 0 & Hex(Bytes(Scanoffset + 4))
                                        Else
                                            High_Hex = Hex(Bytes(Scanoffset + 4))
                                        End If
                                        If Hex(Bytes(Scanoffset + 3)).Length = 1 Then
                                            Low_Hex = 0 & Hex(Bytes(Scanoffset + 3))
                                        Else
                                            Low_Hex = Hex(Bytes(Scanoffset + 3))
                                        End If
                                        Group_Start = High_Hex & Low_Hex
                                        Group_Start = Convert.ToInt32(Group_Start, 16)
                                        ' Consecutive numbers are assigned from the group start.
                                        ' With a start of "012C" (300) and Group_Size 2, this
                                        ' produces 300, 301 and 302.
                                        Picture_Numbers(Picture_Number_Counter) = CDbl(Group_Start) + Group_Counter
                                        Picture_Number_Counter = Picture_Number_Counter + 1
                                    Next
                                End If
                            End If
                        End If
                        ProgressBar1.Value = CInt((Scanoffset / (Bytes.Length - 1)) * 100)
                    Next Scanoffset
                    On Error GoTo 0
                End If


                Label1.Text = "Copying Pictures in Memory"
                ' All three arrays are indexed by picture slot, and the same index is later used
                ' for Picture_Numbers.
                ReDim Grafic_Offset(PictureCount - 1), Grafic_End(PictureCount - 1), Grafic_Names(PictureCount - 1)
                'Ermittlung der Bildanfänge und Bildenden
                For Scanoffset = 0 To Bytes.Length - 1
                    System.Windows.Forms.Application.DoEvents()
                    'Auffinden der PNG-Datei und speichern des Bildstarts in Grafic_Offset im Array Grafic_Names wird der Bildformatwert initialisiert
                    If Bytes(Scanoffset) = 137 And Scanoffset < Bytes.Length - 3 Then
                        If Bytes(Scanoffset + 1) = 80 Then
                            If Bytes(Scanoffset + 2) = 78 Then
                                If Bytes(Scanoffset + 3) = 71 Then
                                    ' These four bytes are the opening of a PNG stream, so the
                                    ' picture starts exactly at the match.
                                    Grafic_Offset(Grafic_Counter) = Scanoffset
                                    Grafic_Names(Grafic_Counter) = "png"
                                    Grafic_Counter = Grafic_Counter + 1
                                End If
                            End If
                        End If
                    End If
                    'Ermittlung der Bmp-Bilder
                    If Bytes(Scanoffset) = 112 And Scanoffset < Bytes.Length - 3 Then
                        If Bytes(Scanoffset + 1) = 0 Then
                            If Bytes(Scanoffset + 2) = 66 Then
                                If Bytes(Scanoffset + 3) = 77 Then
                                    ' The match begins two bytes before the BMP header, so the
                                    ' start is shifted by 2 to begin at the header itself.
                                    Grafic_Offset(Grafic_Counter) = Scanoffset + 2
                                    Grafic_Names(Grafic_Counter) = "bmp"
                                    Grafic_Counter = Grafic_Counter + 1
                                End If
                            End If
                        End If
                    End If

                    'Ermittlung des EOI-Wertes
                    If Scanoffset > Start_Counter And Scanoffset < Bytes.Length - 3 Then
                        If Bytes(Scanoffset) = 12 Then
                            If Bytes(Scanoffset + 1) = 0 Then
                                If Bytes(Scanoffset + 2) = 105 Then
                                    If Bytes(Scanoffset + 3) = 109 Then
                                        Grafic_End(Grafic_Counter_End) = Scanoffset - 1
                                        Grafic_Counter_End = Grafic_Counter_End + 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ProgressBar1.Value = CInt((Scanoffset / (Bytes.Length - 1)) * 100)
                Next Scanoffset
                'Setzen des letzten EOI-Wertes
                Grafic_End(PictureCount - 1) = Bytes.Length - 1

                Label1.Text = "Add Pictures to List"
                Bar_Files.Items.Clear()
                Bar_Files_Path.Items.Clear()
                ' Clears the preview so that it shows nothing from a previously opened file.
                Bar_Preview.ImageLocation = Nothing

                'Kopieren der Grafik-Bytes
                For Scanoffset = 0 To PictureCount - 1
                    ' Nothing compares equal to "" here, so slots where no signature was found are
                    ' skipped, and so are slots whose end lies before their start.
                    If Grafic_Names(Scanoffset) <> "" And Grafic_End(Scanoffset) >= Grafic_Offset(Scanoffset) Then

                        ' A failing copy or write moves on to the next statement, so the list
                        ' items below are added either way.
                        On Error Resume Next
                        ' The array's upper bound is end minus start, which gives end − start + 1
                        ' bytes, the same count that Array.Copy copies.
                        ReDim Picture_Bytes(Grafic_End(Scanoffset) - Grafic_Offset(Scanoffset))
                        Array.Copy(Bytes, Grafic_Offset(Scanoffset), Picture_Bytes, 0, Grafic_End(Scanoffset) - Grafic_Offset(Scanoffset) + 1)
                        ' The temp file is named from the picture number and the detected format,
                        ' for example 300.png, and an existing file is overwritten.
                        My.Computer.FileSystem.WriteAllBytes(TempPath & Picture_Numbers(Scanoffset).ToString & "." & Grafic_Names(Scanoffset), Picture_Bytes, False)
                        Bar_Files.Items.Add(Picture_Numbers(Scanoffset).ToString & "." & Grafic_Names(Scanoffset))
                        ' Added at the same index as the display name, which is what the preview
                        ' and save handlers depend on.
                        Bar_Files_Path.Items.Add(TempPath & Picture_Numbers(Scanoffset).ToString & "." & Grafic_Names(Scanoffset))

                    End If
                Next Scanoffset

            End If
            Label1.Text = "Ready"
        End If

    End Sub

    Private Sub Bar_Files_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_Files.SelectedIndexChanged
        Dim Preview As System.Drawing.Bitmap
        ' Any failure, such as an unreadable image, moves on to the next statement instead of
        ' raising an error.
        On Error Resume Next

        ' The bitmap is loaded only to measure it; it is released before the picture box loads the
        ' same file by its path.
        Preview = System.Drawing.Bitmap.FromFile(Bar_Files_Path.Items(Bar_Files.SelectedIndex))
        Bar_Resolution.Text = Preview.Width.ToString & " x " & Preview.Height.ToString
        ' Pictures larger than 90 pixels in either dimension are zoomed to fit; smaller ones are
        ' shown centred at their actual size.
        If Preview.Width > 90 Or Preview.Height > 90 Then
            Bar_Preview.SizeMode = PictureBoxSizeMode.Zoom
        Else
            Bar_Preview.SizeMode = PictureBoxSizeMode.CenterImage
        End If
        Preview.Dispose()
        Bar_Preview.ImageLocation = Bar_Files_Path.Items(Bar_Files.SelectedIndex)
        ' The MIME type comes from the display name's extension, so "300.PNG" gives "image/png".
        Bar_MIME.Text = "image/" & GetFileExtension(Bar_Files.Items(Bar_Files.SelectedIndex)).ToLower

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the hover text shown on the resolution label.
        Dim tip = New ToolTip()
        tip.SetToolTip(Bar_Resolution, "width x height")

    End Sub

    Private Sub Save_Grafic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_Grafic.Click
        Dim Folder As String
        Dim Counter As Long
        Dim SelectedItems As Boolean = False


        'Überprüfen ob überhaupt Bilder selektiert sind
        For Counter = 0 To (Bar_Files.Items.Count - 1)
            If Bar_Files.GetSelected(Counter) Then
                SelectedItems = True
            End If
        Next Counter

        If SelectedItems = True Then

            FolderBrowserDialog1.Description = "Browse folder to save selected grafic files:"
            If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Folder = FolderBrowserDialog1.SelectedPath
                For Counter = 0 To (Bar_Files.Items.Count - 1)
                    If Bar_Files.GetSelected(Counter) Then
                        ' Copies the temp file under its display name into the chosen folder,
                        ' overwriting any file of the same name.
                        My.Computer.FileSystem.CopyFile(Bar_Files_Path.Items(Counter), Folder & "\" & Bar_Files.Items(Counter), True)
                    End If
                    ' A single item would make the divisor zero, so that case sets 100 directly.
                    If Bar_Files.Items.Count > 1 Then
                        ProgressBar1.Value = CInt((Counter / (Bar_Files.Items.Count - 1)) * 100)
                    Else
                        ProgressBar1.Value = 100
                    End If
                Next Counter
                MsgBox("All files are saved correctly.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Sucess")
            End If
        Else
            MsgBox("No grafic file(s) are selected.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub

    Private Sub Program_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Program_Exit.Click
        End
    End Sub

    ''' <summary>
    ''' Shows a fixed information message box.
    ''' </summary>
    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles About.Click
        MsgBox("Bar Image Grabber v0.2 by Sample Author" & vbCr & vbCr & "Thx to Helper One, Helper Two and Helper Three from http://forum.example", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "About")
    End Sub
End Class
