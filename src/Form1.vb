' Installs a repaint into an aircraft folder by moving texture folders into it and adding a new
' numbered section to the folder's aircraft.cfg. The browse control runs read(), which loads the
' chosen folder's aircraft.cfg into RichTextBox1, the section body from media\info.txt into
' RichTextBox2, and the texture folder name from media\texture.txt. The install control calls
' write(), which starts BackgroundWorker1 to move the folders; RunWorkerCompleted then finds the
' highest existing fltsim number, appends the next section and saves the file over the original.
' Install needs a successful read() first, since only that sets TextBox1 and texture. Picture
' boxes act as buttons by swapping in a pressed image on mouse down.
Imports System
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Folder holding the executable; every media file is found under its media subfolder. Paths
    ''' mix "/" and "\", and Windows accepts both.
    ''' </summary>
    Dim path As String = Application.StartupPath
    ''' <summary>
    ''' Cursor position inside the form when the button went down, kept so dragging holds that point
    ''' under the cursor.
    ''' </summary>
    Dim MyOffSet As Point
    ''' <summary>
    ''' Starts at -1 so a config with no "fltsim.N" text gets section 0; only RunWorkerCompleted
    ''' changes it.
    ''' </summary>
    Dim value As Integer = -1
    ''' <summary>
    ''' First line of media\texture.txt, set by read(); it names the folder that the texture folders
    ''' are moved to inside the aircraft folder.
    ''' </summary>
    Dim texture As String

    ''' <summary>
    ''' MouseDown is wired here by hand, while MouseMove uses a Handles clause; both only fire for
    ''' presses on the form's own surface, not on its child controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler MouseDown, AddressOf Form1_MouseDown
    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The grab point, in the form's own coordinates.
        MyOffSet = e.Location
    End Sub

    ''' <summary>
    ''' Places the form so its top-left is the screen cursor minus the grab offset. Grabbing at (30,
    ''' 10) with the cursor now at (500, 300) gives Location (470, 290). It relies on MouseDown
    ''' having set MyOffSet first.
    ''' </summary>
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then Location = New Point(System.Windows.Forms.Cursor.Position.X - MyOffSet.X, System.Windows.Forms.Cursor.Position.Y - MyOffSet.Y)
    End Sub
    ''' <summary>
    ''' Loads the info picture and the window icon from the media folder; if either file is absent,
    ''' the constructor throws and loading stops there.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox6.Image = New Bitmap(path & "/media/info.jpg")
        Me.Icon = New Icon(path & "\media\icon.ico")

    End Sub

    ''' <summary>
    ''' Clears the pressed image, then refuses to install until a folder has been accepted. In VB,
    ''' comparing a string to Nothing treats Nothing as an empty string, so an empty TextBox1 fails
    ''' the check.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        PictureBox1.Image = Nothing
        If TextBox1.Text = Nothing Then MsgBox("You must browse for the aircraft folder", MsgBoxStyle.Exclamation, "Aircraft Folder") : Exit Sub
        write()
    End Sub

    ''' <summary>
    ''' Shows the pressed image for as long as the button is held; MouseUp and Click both set Image
    ''' back to Nothing.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        PictureBox1.Image = New Bitmap(path & "/media/install_sel.jpg")
    End Sub


    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        PictureBox1.Image = Nothing
    End Sub

    ''' <summary>
    ''' Closes without writing anything; once started, the BackgroundWorker still runs to its end.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        PictureBox2.Image = New Bitmap(path & "/media/cancel_sel.jpg")
    End Sub
    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        PictureBox2.Image = Nothing
    End Sub

    ''' <summary>
    ''' read() runs only when the dialog returns OK, so cancelling keeps the earlier folder and
    ''' config text.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        PictureBox3.Image = Nothing
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            read()
        End If
    End Sub

    Private Sub PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        PictureBox3.Image = New Bitmap(path & "/media/browse_sel.jpg")
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        PictureBox3.Image = Nothing
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Order matters here: aircraft.cfg and info.txt are read before TextBox1 is set, so the folder
    ''' only counts as accepted once both files have loaded. The texture name is read last and is
    ''' not checked.
    ''' </summary>
    Private Sub read()
        If File.Exists(FolderBrowserDialog1.SelectedPath & "\aircraft.cfg") Then
            Dim cfgReader As System.IO.StreamReader
            cfgReader = New System.IO.StreamReader(FolderBrowserDialog1.SelectedPath & "\aircraft.cfg")
            ' The whole config goes into RichTextBox1, which RunWorkerCompleted later scans,
            ' extends and saves.
            Me.RichTextBox1.Text = cfgReader.ReadToEnd
            cfgReader.Close()
            Dim infoReader As System.IO.StreamReader
            infoReader = New System.IO.StreamReader(path & "\media\info.txt")
            ' This text becomes the body of the new section that RunWorkerCompleted appends.
            Me.RichTextBox2.Text = infoReader.ReadToEnd
            infoReader.Close()
            ' TextBox1 is the only mark of an accepted folder; the install check and the else
            ' branch below both read it.
            TextBox1.Text = FolderBrowserDialog1.SelectedPath
            ' Only the first line is kept; anything after it in texture.txt is ignored.
            Dim textureReader As New System.IO.StreamReader(path & "\media\texture.txt")
            texture = textureReader.ReadLine
            textureReader.Close()
            ' Without aircraft.cfg the folder is not taken, and the dialog goes back to the folder
            ' that TextBox1 shows, where the install goes.
        Else : FolderBrowserDialog1.SelectedPath = TextBox1.Text : MsgBox("The aircraft.cfg can not be located", MsgBoxStyle.Exclamation, "Aircraft Cfg")
        End If
    End Sub
    Private Sub write()
        ' A click while the worker is still busy from an earlier start is ignored, as
        ' RunWorkerAsync would throw.
        If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()
    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' This runs on a worker thread. The config text and save are handled in
        ' RunWorkerCompleted, which runs after the folder moves, or after the first that fails.
        Dim targetFolder As String = FolderBrowserDialog1.SelectedPath
        ' Each direct subfolder of media\texture is moved, not copied, into the aircraft folder
        ' under the texture name. Afterwards media\texture has no subfolders left, so a later run
        ' moves nothing.
        For Each foundDirectory As String In My.Computer.FileSystem.GetDirectories( _
                path & "\media\texture\")
            My.Computer.FileSystem.MoveDirectory(foundDirectory, targetFolder & "\" & texture)
        Next foundDirectory

    End Sub

    ''' <summary>
    ''' Runs back on the UI thread once DoWork ends, so it can read and change the text boxes. It
    ''' only edits the config if every move succeeded.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' A failed folder move leaves aircraft.cfg as it was and the form open.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, "Repaint Not Installed") : Exit Sub
        ' Each check overwrites the last, so value ends as the highest N from 0 to 100 whose text
        ' "fltsim.N" appears anywhere, in any casing: the checks run on a lower-case copy of the
        ' text, and the text is put back after them. Matching is by substring, so "fltsim.1" also
        ' matches when only "fltsim.10" or "fltsim.100" is present. For example, sections 0, 1 and
        ' 2 give value 2.
        Dim cfg As String = RichTextBox1.Text
        RichTextBox1.Text = cfg.ToLower
        If RichTextBox1.Text.Contains("fltsim.0") Then value = 0
        If RichTextBox1.Text.Contains("fltsim.1") Then value = 1
        If RichTextBox1.Text.Contains("fltsim.2") Then value = 2
        If RichTextBox1.Text.Contains("fltsim.3") Then value = 3
        If RichTextBox1.Text.Contains("fltsim.4") Then value = 4
        If RichTextBox1.Text.Contains("fltsim.5") Then value = 5
        If RichTextBox1.Text.Contains("fltsim.6") Then value = 6
        If RichTextBox1.Text.Contains("fltsim.7") Then value = 7
        If RichTextBox1.Text.Contains("fltsim.8") Then value = 8
        If RichTextBox1.Text.Contains("fltsim.9") Then value = 9
        If RichTextBox1.Text.Contains("fltsim.10") Then value = 10
        If RichTextBox1.Text.Contains("fltsim.11") Then value = 11
        If RichTextBox1.Text.Contains("fltsim.12") Then value = 12
        If RichTextBox1.Text.Contains("fltsim.13") Then value = 13
        If RichTextBox1.Text.Contains("fltsim.14") Then value = 14
        If RichTextBox1.Text.Contains("fltsim.15") Then value = 15
        If RichTextBox1.Text.Contains("fltsim.16") Then value = 16
        If RichTextBox1.Text.Contains("fltsim.17") Then value = 17
        If RichTextBox1.Text.Contains("fltsim.18") Then value = 18
        If RichTextBox1.Text.Contains("fltsim.19") Then value = 19
        If RichTextBox1.Text.Contains("fltsim.20") Then value = 20
        If RichTextBox1.Text.Contains("fltsim.21") Then value = 21
        If RichTextBox1.Text.Contains("fltsim.22") Then value = 22
        If RichTextBox1.Text.Contains("fltsim.23") Then value = 23
        If RichTextBox1.Text.Contains("fltsim.24") Then value = 24
        If RichTextBox1.Text.Contains("fltsim.25") Then value = 25
        If RichTextBox1.Text.Contains("fltsim.26") Then value = 26
        If RichTextBox1.Text.Contains("fltsim.27") Then value = 27
        If RichTextBox1.Text.Contains("fltsim.28") Then value = 28
        If RichTextBox1.Text.Contains("fltsim.29") Then value = 29
        If RichTextBox1.Text.Contains("fltsim.30") Then value = 30
        If RichTextBox1.Text.Contains("fltsim.31") Then value = 31
        If RichTextBox1.Text.Contains("fltsim.32") Then value = 32
        If RichTextBox1.Text.Contains("fltsim.33") Then value = 33
        If RichTextBox1.Text.Contains("fltsim.34") Then value = 34
        If RichTextBox1.Text.Contains("fltsim.35") Then value = 35
        If RichTextBox1.Text.Contains("fltsim.36") Then value = 36
        If RichTextBox1.Text.Contains("fltsim.37") Then value = 37
        If RichTextBox1.Text.Contains("fltsim.38") Then value = 38
        If RichTextBox1.Text.Contains("fltsim.39") Then value = 39
        If RichTextBox1.Text.Contains("fltsim.40") Then value = 40
        If RichTextBox1.Text.Contains("fltsim.41") Then value = 41
        If RichTextBox1.Text.Contains("fltsim.42") Then value = 42
        If RichTextBox1.Text.Contains("fltsim.43") Then value = 43
        If RichTextBox1.Text.Contains("fltsim.44") Then value = 44
        If RichTextBox1.Text.Contains("fltsim.45") Then value = 45
        If RichTextBox1.Text.Contains("fltsim.46") Then value = 46
        If RichTextBox1.Text.Contains("fltsim.47") Then value = 47
        If RichTextBox1.Text.Contains("fltsim.48") Then value = 48
        If RichTextBox1.Text.Contains("fltsim.49") Then value = 49
        If RichTextBox1.Text.Contains("fltsim.50") Then value = 50
        If RichTextBox1.Text.Contains("fltsim.51") Then value = 51
        If RichTextBox1.Text.Contains("fltsim.52") Then value = 52
        If RichTextBox1.Text.Contains("fltsim.53") Then value = 53
        If RichTextBox1.Text.Contains("fltsim.54") Then value = 54
        If RichTextBox1.Text.Contains("fltsim.55") Then value = 55
        If RichTextBox1.Text.Contains("fltsim.56") Then value = 56
        If RichTextBox1.Text.Contains("fltsim.57") Then value = 57
        If RichTextBox1.Text.Contains("fltsim.58") Then value = 58
        If RichTextBox1.Text.Contains("fltsim.59") Then value = 59
        If RichTextBox1.Text.Contains("fltsim.60") Then value = 60
        If RichTextBox1.Text.Contains("fltsim.61") Then value = 61
        If RichTextBox1.Text.Contains("fltsim.62") Then value = 62
        If RichTextBox1.Text.Contains("fltsim.63") Then value = 63
        If RichTextBox1.Text.Contains("fltsim.64") Then value = 64
        If RichTextBox1.Text.Contains("fltsim.65") Then value = 65
        If RichTextBox1.Text.Contains("fltsim.66") Then value = 66
        If RichTextBox1.Text.Contains("fltsim.67") Then value = 67
        If RichTextBox1.Text.Contains("fltsim.68") Then value = 68
        If RichTextBox1.Text.Contains("fltsim.69") Then value = 69
        If RichTextBox1.Text.Contains("fltsim.70") Then value = 70
        If RichTextBox1.Text.Contains("fltsim.71") Then value = 71
        If RichTextBox1.Text.Contains("fltsim.72") Then value = 72
        If RichTextBox1.Text.Contains("fltsim.73") Then value = 73
        If RichTextBox1.Text.Contains("fltsim.74") Then value = 74
        If RichTextBox1.Text.Contains("fltsim.75") Then value = 75
        If RichTextBox1.Text.Contains("fltsim.76") Then value = 76
        If RichTextBox1.Text.Contains("fltsim.77") Then value = 77
        If RichTextBox1.Text.Contains("fltsim.78") Then value = 78
        If RichTextBox1.Text.Contains("fltsim.79") Then value = 79
        If RichTextBox1.Text.Contains("fltsim.80") Then value = 80
        If RichTextBox1.Text.Contains("fltsim.81") Then value = 81
        If RichTextBox1.Text.Contains("fltsim.82") Then value = 82
        If RichTextBox1.Text.Contains("fltsim.83") Then value = 83
        If RichTextBox1.Text.Contains("fltsim.84") Then value = 84
        If RichTextBox1.Text.Contains("fltsim.85") Then value = 85
        If RichTextBox1.Text.Contains("fltsim.86") Then value = 86
        If RichTextBox1.Text.Contains("fltsim.87") Then value = 87
        If RichTextBox1.Text.Contains("fltsim.88") Then value = 88
        If RichTextBox1.Text.Contains("fltsim.89") Then value = 89
        If RichTextBox1.Text.Contains("fltsim.90") Then value = 90
        If RichTextBox1.Text.Contains("fltsim.91") Then value = 91
        If RichTextBox1.Text.Contains("fltsim.92") Then value = 92
        If RichTextBox1.Text.Contains("fltsim.93") Then value = 93
        If RichTextBox1.Text.Contains("fltsim.94") Then value = 94
        If RichTextBox1.Text.Contains("fltsim.95") Then value = 95
        If RichTextBox1.Text.Contains("fltsim.96") Then value = 96
        If RichTextBox1.Text.Contains("fltsim.97") Then value = 97
        If RichTextBox1.Text.Contains("fltsim.98") Then value = 98
        If RichTextBox1.Text.Contains("fltsim.99") Then value = 99
        If RichTextBox1.Text.Contains("fltsim.100") Then value = 100
        ' Writing back the saved copy keeps the file's original casing; only the scan saw lower
        ' case.
        RichTextBox1.Text = cfg
        ' The caret goes to the end so the new section is added after all existing text.
        RichTextBox1.SelectionStart = RichTextBox1.Text.Length
        RichTextBox1.AppendText(Environment.NewLine)
        ' The new section number is one past the highest found. Sections 0 to 2 give [fltsim.3].
        ' If no "fltsim.N" appears, value keeps its prior value, initially -1, giving
        ' [fltsim.0]. The checks stop at 100, so 101 is the highest number reached from a
        ' match.
        RichTextBox1.AppendText("[fltsim." & (value + 1) & "]")
        RichTextBox1.AppendText(Environment.NewLine)
        ' The body from info.txt is appended as it is, with no checks on its keys.
        RichTextBox1.AppendText(RichTextBox2.Text)
        RichTextBox1.AppendText(Environment.NewLine)
        ' Saved as plain text over the original aircraft.cfg, so the box's rich-text formatting is
        ' not written. The path comes from the dialog, which read() left pointing at the accepted
        ' folder.
        RichTextBox1.SaveFile(FolderBrowserDialog1.SelectedPath & "\aircraft.cfg", RichTextBoxStreamType.PlainText)
        MsgBox("The repaint has been successfully installed", MsgBoxStyle.Information, "Repaint Installed")
        ' The form closes only after a successful save; failed moves left earlier through the Exit
        ' Sub at the top.
        Me.Close()
    End Sub
End Class
