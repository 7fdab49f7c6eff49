' The project's own test program: each test drives Form1 as a user does, through its events,
' under Mono and an X server. The last line says how many passed and failed.
Module Tests
    Dim passed, failed As Integer
    ''' <summary>
    ''' Folder beside the executable that the tests read info.txt from and that holds
    ''' texture\repaint. An install moves that folder into the aircraft folder as texture.X, and
    ''' PutTexturesBack moves it back so the next install finds it again.
    ''' </summary>
    Dim media As String = Path.Combine(Application.StartupPath, "media")

    ''' <summary>
    ''' Windows Forms common dialogs such as the FolderBrowserDialog that Browse opens need a
    ''' single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' The tests run in this order on one thread. InstallWithoutFolderWarns, the last, expects
        ' media\texture\repaint to exist, so it relies on every earlier install test having put
        ' its textures back.
        Run("the start shows the form with its background, info strip and icon", AddressOf StartShowsForm)
        Run("Cancel and the close target close the window", AddressOf CancelAndCloseClose)
        Run("the minimize target minimizes the window", AddressOf MinimizeMinimizes)
        Run("Install, Cancel and Browse show their pressed image until released", AddressOf PressedImages)
        Run("a drag keeps the grab point under the cursor", AddressOf DragMovesForm)
        Run("Browse loads the aircraft folder", AddressOf BrowseLoadsFolder)
        Run("Browse on a folder without aircraft.cfg warns", AddressOf BrowseWithoutCfgWarns)
        Run("Install adds the next section and the textures", AddressOf InstallAddsRepaint)
        Run("Install numbers 0 with no section, past a two-digit one and in any casing", AddressOf InstallNumbering)
        Run("Install reports a texture move that fails and leaves aircraft.cfg", AddressOf InstallFailureReported)
        Run("Install with no folder browsed warns and writes nothing", AddressOf InstallWithoutFolderWarns)
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' A non-zero exit code lets a calling script see that some test failed without parsing the
        ' output.
        If failed > 0 Then Environment.Exit(1)
    End Sub

    Sub Run(ByVal name As String, ByVal test As Action)
        ' Any exception from a test counts as a failure. GetBaseException unwraps the
        ' TargetInvocationException that reflective calls in Raise and Member wrap around the real
        ' error, so the printed message is the inner one.
        Try
            test()
            passed += 1
            Console.WriteLine("ok   " & name)
        Catch ex As Exception
            failed += 1
            Console.WriteLine("FAIL " & name & ": " & ex.GetBaseException().Message)
        End Try
    End Sub

    Sub Check(ByVal condition As Boolean, ByVal what As String)
        ' A failed Check throws, which ends the test at once, and Run reports the given text.
        If Not condition Then Throw New Exception(what)
    End Sub

    ' Raises a control's event the way a user's action does, through its protected On... method.
    Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' The On... methods are protected members declared on Control, so they are looked up there
        ' with NonPublic. Invoke dispatches virtually, so Form overrides run, and the handlers
        ' attached to the event fire as they would on real input.
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    Function Member(ByVal form As Form, ByVal name As String) As Object
        ' Reads a private field declared on the form's own class, such as the underscore-prefixed
        ' WithEvents backing fields. A wrong name makes GetField return Nothing, and the call then
        ' throws, failing the test.
        Return form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

    ' Runs the action while a timer answers every dialog that it opens with the dialog's OK
    ' button, and returns the captions of those dialogs.
    Function Answering(ByVal main As Form, ByVal action As Action) As List(Of String)
        Dim captions As New List(Of String)
        ' This is a Windows Forms timer, so its Tick runs on this thread, but only while messages
        ' are pumped. That happens inside a modal dialog's loop or WaitFor's DoEvents, which is
        ' how a dialog opened by the action gets answered.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Any open form other than main that has an AcceptButton is
                                   ' taken as a dialog. At most one is answered per tick, because
                                   ' the click closes a form and OpenForms must not change during
                                   ' the loop.
                                   For Each open As Form In Application.OpenForms
                                       If open IsNot main AndAlso open.AcceptButton IsNot Nothing Then
                                           ' The caption is recorded before the click, so tests
                                           ' can compare the exact order of dialogs, e.g. {"Browse
                                           ' For Folder", "Aircraft Cfg"}.
                                           captions.Add(open.Text)
                                           open.AcceptButton.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing in Finally stops the timer even when the action throws. Otherwise it would
            ' keep answering dialogs from later tests and record them into this list.
            timer.Dispose()
        End Try
        Return captions
    End Function

    Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' Gives up after ten seconds. A timeout makes WaitFor return False instead of throwing, so
        ' the caller decides whether that is a failure.
        Dim limit As Date = Now.AddSeconds(10)
        While Not condition() AndAlso Now < limit
            ' Pumping messages here lets worker completion callbacks and Answering's timer run
            ' while the test thread waits.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Function Shown() As WindowsApplication1.Form1
        ' The form is built directly, not through MyApplication. DoEvents lets its load and show
        ' handling finish before a test raises events on it.
        Dim form As New WindowsApplication1.Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function AircraftFolder(ByVal cfg As String) As String
        ' A random name under the temp folder gives each test a fresh, empty folder. Passing cfg
        ' as Nothing leaves it without aircraft.cfg.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        If cfg IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "aircraft.cfg"), cfg)
        Return folder
    End Function

    ' Browses to the folder through the Browse target and its dialog.
    Function Browse(ByVal form As Form, ByVal folder As String) As List(Of String)
        ' SelectedPath is preset, so when the timer presses OK the dialog returns this folder to
        ' the form.
        CType(Member(form, "_FolderBrowserDialog1"), FolderBrowserDialog).SelectedPath = folder
        Return Answering(form, Sub() Raise(form.Controls("PictureBox3"), "OnClick", EventArgs.Empty))
    End Function

    ' Browses to a new aircraft folder holding cfg, and to thenBrowsed if given, installs, and
    ' returns the saved aircraft.cfg. The texture folder that the install moved goes back to
    ' media afterwards.
    Function Install(ByVal cfg As String, ByVal messages As List(Of String), ByRef folder As String, Optional ByVal thenBrowsed As String = Nothing) As String
        ' folder is assigned before anything can throw, so the caller's Finally can always pass it
        ' to PutTexturesBack.
        folder = AircraftFolder(cfg)
        Dim form = Shown()
        Browse(form, folder)
        ' BrowseWithoutCfgWarns passes a second folder without aircraft.cfg here to check that it
        ' does not replace the first.
        If thenBrowsed IsNot Nothing Then Browse(form, thenBrowsed)
        messages.AddRange(ClickInstall(form))
        ' A successful install is expected to close the form, so a form left open means the
        ' install did not complete.
        Check(form.IsDisposed, "the form closes after the install")
        Return File.ReadAllText(Path.Combine(folder, "aircraft.cfg"))
    End Function

    ' Clicks Install, answers its messages until the worker is done, and returns their captions.
    Function ClickInstall(ByVal form As Form) As List(Of String)
        ' The worker is fetched before the click so that its IsBusy state can be polled
        ' afterwards.
        Dim worker = CType(Member(form, "_BackgroundWorker1"), ComponentModel.BackgroundWorker)
        Return Answering(form, Sub()
                                   Raise(form.Controls("PictureBox1"), "OnClick", EventArgs.Empty)
                                   ' The wait happens inside the action, so the timer stays alive
                                   ' and answers the messages the install shows until the worker
                                   ' is done.
                                   WaitFor(Function() Not worker.IsBusy)
                               End Sub)
    End Function

    Sub PutTexturesBack(ByVal folder As String)
        ' texture.X is the folder name the form reads from texture.txt, as BrowseLoadsFolder
        ' checks. If no move happened, nothing is done.
        Dim moved As String = Path.Combine(folder, "texture.X")
        If Directory.Exists(moved) Then Directory.Move(moved, Path.Combine(media, "texture", "repaint"))
    End Sub

    Sub StartShowsForm()
        ' Builds MyApplication through its non-public constructor and calls OnCreateMainForm, the
        ' same step the program's start takes, without running the application's message loop.
        Dim app As Object = Activator.CreateInstance(GetType(WindowsApplication1.Form1).Assembly.GetType("WindowsApplication1.My.MyApplication"), True)
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim form As Form = app.GetType().GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(app, Nothing)
        Check(TypeOf form Is WindowsApplication1.Form1, "the main form is Form1")
        form.Show()
        Application.DoEvents()
        Check(form.Text = "Livery Installer" AndAlso form.FormBorderStyle = FormBorderStyle.None, "a borderless Livery Installer")
        ' These sizes are the expected sizes of the loaded background and info strip images.
        Check(form.BackgroundImage.Size = New Size(354, 228), "the background")
        Check(CType(form.Controls("PictureBox6"), PictureBox).Image.Size = New Size(348, 19), "the info strip")
        ' IsNot compares references: the form's icon must be a different object from the one a
        ' fresh Form gets.
        Check(form.Icon IsNot New Form().Icon, "the icon")
        form.Close()
    End Sub

    Sub CancelAndCloseClose()
        ' PictureBox2 is Cancel and PictureBox4 is the close target. Each gets a fresh form,
        ' because the first click disposes its form.
        For Each target As String In New String() {"PictureBox2", "PictureBox4"}
            Dim form = Shown()
            Raise(form.Controls(target), "OnClick", EventArgs.Empty)
            Check(form.IsDisposed, target & " closes the window")
        Next
    End Sub

    Sub MinimizeMinimizes()
        Dim form = Shown()
        Raise(form.Controls("PictureBox5"), "OnClick", EventArgs.Empty)
        ' The window state is polled, not checked at once, since minimizing may only show after
        ' pending messages are processed.
        Check(WaitFor(Function() form.WindowState = FormWindowState.Minimized), "minimized")
        form.Close()
    End Sub

    Sub PressedImages()
        Dim form = Shown()
        For Each target As String In New String() {"PictureBox1", "PictureBox2", "PictureBox3"}
            Dim box = CType(form.Controls(target), PictureBox)
            Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Check(box.Image IsNot Nothing, target & " shows its pressed image")
            Raise(box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Check(box.Image Is Nothing, target & " clears it on release")
        Next
        form.Close()
    End Sub

    Sub DragMovesForm()
        Dim form = Shown()
        Dim start As Point = form.Location
        ' The window is grabbed at client point (50,40). The cursor then moves to start+(80,60),
        ' so keeping the grab point under it puts the form at start+(80-50, 60-40) =
        ' start+(30,20).
        Raise(form, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 40, 0))
        Cursor.Position = New Point(start.X + 80, start.Y + 60)
        Raise(form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 80, 60, 0))
        Check(form.Location = New Point(start.X + 30, start.Y + 20), "the grab point follows the cursor: " & form.Location.ToString())
        Cursor.Position = New Point(start.X + 200, start.Y + 150)
        ' Even though the cursor is far away, the location must stay at start+(30,20) because no
        ' button is held.
        Raise(form, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 170, 130, 0))
        Check(form.Location = New Point(start.X + 30, start.Y + 20), "no button, no move")
        form.Close()
    End Sub

    Sub BrowseLoadsFolder()
        Dim folder As String = AircraftFolder("[fltsim.0]" & vbLf & "title=Stock" & vbLf)
        Dim form = Shown()
        Check(Browse(form, folder).SequenceEqual({"Browse For Folder"}), "only the folder dialog opens")
        Check(form.Controls("TextBox1").Text = folder, "TextBox1 shows the folder")
        Check(form.Controls("RichTextBox1").Text = "[fltsim.0]" & vbLf & "title=Stock" & vbLf, "the config is loaded")
        Check(form.Controls("RichTextBox2").Text = File.ReadAllText(Path.Combine(media, "info.txt")), "the section body is loaded")
        ' The field holds the first line of texture.txt, which names the folder that the install
        ' creates inside the aircraft folder.
        Check(Member(form, "texture") = "texture.X", "the texture folder name is the first line of texture.txt")
        form.Close()
    End Sub

    Sub BrowseWithoutCfgWarns()
        Dim form = Shown()
        ' Expected captions, in order: the folder dialog, then a warning titled "Aircraft Cfg".
        Check(Browse(form, AircraftFolder(Nothing)).SequenceEqual({"Browse For Folder", "Aircraft Cfg"}), "the message")
        Check(form.Controls("TextBox1").Text = "", "TextBox1 stays empty")
        form.Close()
        ' After a folder was taken, one without aircraft.cfg leaves the install going to the first.
        Dim empty As String = AircraftFolder(Nothing), folder As String = Nothing
        Try
            ' The first folder, which has aircraft.cfg, receives [fltsim.1]. The later empty
            ' folder must stay empty, so neither the cfg nor the textures went there.
            Check(Install("[fltsim.0]" & vbLf, New List(Of String), folder, empty).Contains("[fltsim.1]"), "the taken folder gets the section")
            Check(Directory.GetFileSystemEntries(empty).Length = 0, "the other folder gets nothing")
        Finally
            ' Both folders are passed because only the one that received texture.X is moved back.
            PutTexturesBack(folder)
            PutTexturesBack(empty)
        End Try
    End Sub

    Sub InstallAddsRepaint()
        ' Sections 0 to 2 exist, so the next section must be [fltsim.3].
        Dim cfg As String = "[fltsim.0]" & vbLf & "title=A" & vbLf & "[fltsim.1]" & vbLf & "title=B" & vbLf & "[fltsim.2]" & vbLf & "title=C" & vbLf
        Dim messages As New List(Of String), folder As String = Nothing
        Try
            Dim saved As String = Install(cfg, messages, folder)
            Dim body As String = File.ReadAllText(Path.Combine(media, "info.txt"))
            ' Expected file: the original text, then a vbLf that leaves a blank line, the new
            ' header, the body from info.txt, and a final vbLf.
            Check(saved = cfg & vbLf & "[fltsim.3]" & vbLf & body & vbLf, "the saved aircraft.cfg: " & saved)
            Check(File.Exists(Path.Combine(folder, "texture.X", "texture.bmp")), "the texture folder stands in the aircraft folder")
            Check(Not Directory.Exists(Path.Combine(media, "texture", "repaint")), "the texture folder is moved")
            Check(messages.SequenceEqual({"Repaint Installed"}), "the success message")
        Finally
            PutTexturesBack(folder)
        End Try
    End Sub

    Sub InstallNumbering()
        ' Pairs of cfg text and expected header. No section gives 0. After 9 and 12 the result is
        ' 13, one past 12, not a number based on the count of two sections. Mixed-case headers
        ' still count, and the new header is written in lower case.
        For Each example As String() In New String()() {New String() {"title=None", "[fltsim.0]"},
                                                          New String() {"[fltsim.9]" & vbLf & "[fltsim.12]", "[fltsim.13]"},
                                                          New String() {"[FLTSIM.0]" & vbLf & "[FltSim.1]", "[fltsim.2]"}}
            Dim folder As String = Nothing
            Try
                Dim saved As String = Install(example(0) & vbLf, New List(Of String), folder)
                ' Only the start of the file is checked: the original text, a blank line and the
                ' new header.
                Check(saved.StartsWith(example(0) & vbLf & vbLf & example(1) & vbLf), example(1) & " after " & example(0) & ": " & saved)
            Finally
                PutTexturesBack(folder)
            End Try
        Next
    End Sub

    ' Installing into a folder that already holds the repaint's textures: the move fails.
    Sub InstallFailureReported()
        Dim folder As String = AircraftFolder("[fltsim.0]" & vbLf)
        ' A texture.X folder already in place makes the move of the textures into the aircraft
        ' folder fail.
        Directory.CreateDirectory(Path.Combine(folder, "texture.X"))
        File.WriteAllText(Path.Combine(folder, "texture.X", "texture.bmp"), "")
        Dim form = Shown()
        Browse(form, folder)
        Dim messages = ClickInstall(form)
        Check(messages.SequenceEqual({"Repaint Not Installed"}), "the message: " & String.Join(", ", messages))
        ' When the move fails, aircraft.cfg keeps its original text and the form stays open. The
        ' repaint folder was never moved, so nothing needs putting back.
        Check(File.ReadAllText(Path.Combine(folder, "aircraft.cfg")) = "[fltsim.0]" & vbLf AndAlso Not form.IsDisposed, "aircraft.cfg unchanged, the form open")
        form.Close()
    End Sub

    Sub InstallWithoutFolderWarns()
        Dim form = Shown()
        ' No folder was browsed, so Install should only warn. No wait is needed because no worker
        ' should start.
        Dim messages = Answering(form, Sub() Raise(form.Controls("PictureBox1"), "OnClick", EventArgs.Empty))
        Check(messages.SequenceEqual({"Aircraft Folder"}), "the message")
        Check(Not CType(Member(form, "_BackgroundWorker1"), ComponentModel.BackgroundWorker).IsBusy, "no worker started")
        Check(Directory.Exists(Path.Combine(media, "texture", "repaint")), "nothing moved")
        form.Close()
    End Sub
End Module
