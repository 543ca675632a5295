<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Open_Bar_File = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.About = New System.Windows.Forms.Button
        Me.Program_Exit = New System.Windows.Forms.Button
        Me.Bar_Resolution = New System.Windows.Forms.TextBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Bar_MIME = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Save_Grafic = New System.Windows.Forms.Button
        Me.Bar_Files = New System.Windows.Forms.ListBox
        Me.Bar_Preview = New System.Windows.Forms.PictureBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Bar_Files_Path = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.Bar_Preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Open_Bar_File
        '
        Me.Open_Bar_File.Location = New System.Drawing.Point(183, 193)
        Me.Open_Bar_File.Name = "Open_Bar_File"
        Me.Open_Bar_File.Size = New System.Drawing.Size(90, 29)
        Me.Open_Bar_File.TabIndex = 0
        Me.Open_Bar_File.Text = "Open Bar File"
        Me.Open_Bar_File.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Bar Datei öffnen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.About)
        Me.GroupBox1.Controls.Add(Me.Program_Exit)
        Me.GroupBox1.Controls.Add(Me.Bar_Resolution)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Bar_MIME)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Save_Grafic)
        Me.GroupBox1.Controls.Add(Me.Bar_Files)
        Me.GroupBox1.Controls.Add(Me.Bar_Preview)
        Me.GroupBox1.Controls.Add(Me.Open_Bar_File)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 366)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bar File(s):"
        '
        'About
        '
        Me.About.Location = New System.Drawing.Point(183, 263)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(90, 29)
        Me.About.TabIndex = 11
        Me.About.Text = "About"
        Me.About.UseVisualStyleBackColor = True
        '
        'Program_Exit
        '
        Me.Program_Exit.Location = New System.Drawing.Point(183, 298)
        Me.Program_Exit.Name = "Program_Exit"
        Me.Program_Exit.Size = New System.Drawing.Size(90, 29)
        Me.Program_Exit.TabIndex = 10
        Me.Program_Exit.Text = "Exit"
        Me.Program_Exit.UseVisualStyleBackColor = True
        '
        'Bar_Resolution
        '
        Me.Bar_Resolution.Location = New System.Drawing.Point(186, 167)
        Me.Bar_Resolution.Name = "Bar_Resolution"
        Me.Bar_Resolution.ReadOnly = True
        Me.Bar_Resolution.Size = New System.Drawing.Size(87, 20)
        Me.Bar_Resolution.TabIndex = 9
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 341)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(267, 17)
        Me.ProgressBar1.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 325)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(183, 151)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Resolution:"
        '
        'Bar_MIME
        '
        Me.Bar_MIME.Location = New System.Drawing.Point(186, 128)
        Me.Bar_MIME.Name = "Bar_MIME"
        Me.Bar_MIME.ReadOnly = True
        Me.Bar_MIME.Size = New System.Drawing.Size(87, 20)
        Me.Bar_MIME.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(183, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "MIME Typ:"
        '
        'Save_Grafic
        '
        Me.Save_Grafic.Location = New System.Drawing.Point(183, 228)
        Me.Save_Grafic.Name = "Save_Grafic"
        Me.Save_Grafic.Size = New System.Drawing.Size(90, 29)
        Me.Save_Grafic.TabIndex = 5
        Me.Save_Grafic.Text = "Save Grafic(s)"
        Me.Save_Grafic.UseVisualStyleBackColor = True
        '
        'Bar_Files
        '
        Me.Bar_Files.FormattingEnabled = True
        Me.Bar_Files.HorizontalScrollbar = True
        Me.Bar_Files.Location = New System.Drawing.Point(6, 19)
        Me.Bar_Files.Name = "Bar_Files"
        Me.Bar_Files.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Bar_Files.Size = New System.Drawing.Size(171, 303)
        Me.Bar_Files.TabIndex = 3
        '
        'Bar_Preview
        '
        Me.Bar_Preview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Bar_Preview.Location = New System.Drawing.Point(183, 19)
        Me.Bar_Preview.Name = "Bar_Preview"
        Me.Bar_Preview.Size = New System.Drawing.Size(90, 90)
        Me.Bar_Preview.TabIndex = 1
        Me.Bar_Preview.TabStop = False
        '
        'Bar_Files_Path
        '
        Me.Bar_Files_Path.FormattingEnabled = True
        Me.Bar_Files_Path.HorizontalScrollbar = True
        Me.Bar_Files_Path.Location = New System.Drawing.Point(318, 31)
        Me.Bar_Files_Path.Name = "Bar_Files_Path"
        Me.Bar_Files_Path.Size = New System.Drawing.Size(171, 277)
        Me.Bar_Files_Path.TabIndex = 7
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 388)
        Me.Controls.Add(Me.Bar_Files_Path)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bar Image Grabber v0.2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Bar_Preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Open_Bar_File As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Bar_Preview As System.Windows.Forms.PictureBox
    Friend WithEvents Bar_Files As System.Windows.Forms.ListBox
    Friend WithEvents Save_Grafic As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Bar_MIME As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Bar_Files_Path As System.Windows.Forms.ListBox
    Friend WithEvents Bar_Resolution As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Program_Exit As System.Windows.Forms.Button
    Friend WithEvents About As System.Windows.Forms.Button

End Class
