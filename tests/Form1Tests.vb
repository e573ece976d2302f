''' <summary>
''' The jobs of LDC32 GUI, through Form1 as the program shows it, with stubs/ on PATH and a folder
''' of each test's own as the working folder.
''' </summary>
<TestFixture>
Public Class Form1Tests
    ''' <summary>
    ''' Four levels up from the test output folder; it holds stubs/ and is where each test returns
    ''' before its own folder is deleted.
    ''' </summary>
    Private Shared ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", ".."))
    Private folder As String
    Private form As Form1

    ''' <summary>
    ''' Puts stubs/ on PATH and enables visual styles as the program's start does, which opens the
    ''' X display before System.Drawing opens and closes its own: on this machine Xvfb may drop a
    ''' connection made just after another one closed.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub PutStubsOnPath()
        Application.EnableVisualStyles()
        ' Prepending puts stubs/ ahead of every other PATH entry, so same-named programs are found
        ' there first; child processes started here inherit this PATH.
        Environment.SetEnvironmentVariable("PATH", IO.Path.Combine(Root, "stubs") & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    <SetUp>
    Public Sub WorkInOwnFolder()
        ' A random name under the temp folder gives each test an empty folder, so the relative
        ' checks on init, dump and ldc32.log see only what this test made.
        folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Environment.CurrentDirectory = folder
    End Sub

    <TearDown>
    Public Sub DropForm()
        If form IsNot Nothing Then form.Dispose()
        form = Nothing
        ' The folder is still the current directory, so it is left before the recursive delete
        ' removes it and whatever the program wrote.
        Environment.CurrentDirectory = Root
        IO.Directory.Delete(folder, True)
    End Sub

    Private Sub ShowForm()
        form = New Form1()
        form.Show()
    End Sub

    ''' <summary>
    ''' Runs an action that opens modal windows, answers each one (closes it when no answer is
    ''' given) and gives the windows that were shown.
    ''' </summary>
    Private Function Answering(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of Form)
        Dim shown As New List(Of Form)
        ' The timer ticks on the UI thread inside the modal window's own message loop while action
        ' is blocked, which is how the window gets answered.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' ToList takes a snapshot because closing a form changes Application.OpenForms
                ' during the loop; if no modal opens, action returns at once, no tick runs and the
                ' list stays empty.
                For Each open In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                    shown.Add(open)
                    If answer Is Nothing Then open.Close() Else answer(open)
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing stops the timer, so later windows in the same test are not closed by it.
            timer.Dispose()
        End Try
        Return shown
    End Function

    Private Shared Function MessageOf(box As Form) As String
        ' Reads the text of a message box from the non-public msgbox_text field of its own type;
        ' the Object it returns becomes the String result.
        Return box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
    End Function

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim watch = Stopwatch.StartNew()
        ' Gives up after 20 seconds without throwing, so the caller's assertions report the
        ' failure; DoEvents lets the form handle events while waiting.
        Do Until condition() OrElse watch.Elapsed.TotalSeconds > 20
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Starts the built LDC32.exe as a user does, and gives it once its window is open.
    ''' </summary>
    Private Function StartProgram() As Process
        ' The quotes keep a test path with spaces as one argument; the working folder is the
        ' test's own, so init and dump are made there.
        Dim program = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "LDC32.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = folder})
        ' The anchored pattern matches only the exact title, and empty output means no such window
        ' yet.
        WaitFor(Function() IO.Directory.Exists("init") AndAlso IO.Directory.Exists("dump") AndAlso Xdotool("search --name ""^LDC32 GUI$""") <> "")
        Return program
    End Function

    Private Shared Function Xdotool(arguments As String) As String
        Dim tool = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return tool.StandardOutput.ReadToEnd()
    End Function

    <Test>
    Public Sub StartOpensTheWindowAndMakesInitAndDump()
        Dim program = StartProgram()
        Try
            Assert.That(Xdotool("search --name ""^LDC32 GUI$"""), [Is].Not.Empty)
            Assert.That(IO.Directory.Exists("init") AndAlso IO.Directory.Exists("dump"))
            Assert.That(program.HasExited, [Is].False)
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Test>
    Public Sub FileExitEndsTheProgramAndRemovesTheEmptyInitFolder()
        Dim program = StartProgram()
        Try
            ' %1 is the first window found; this clicks (25,12) and then, after the menu has had a
            ' second to open, (35,40), both relative to that window.
            Xdotool("search --name ""^LDC32 GUI$"" mousemove --window %1 25 12 click 1 sleep 1 mousemove --window %1 35 40 click 1")
            ' WaitForExit gives False after 20000 ms, which fails the assertion with the message.
            Assert.That(program.WaitForExit(20000), "the program did not end")
            ' The folder may be removed slightly after the process ends.
            WaitFor(Function() Not IO.Directory.Exists("init"))
            Assert.That(IO.Directory.Exists("init"), [Is].False)
            Assert.That(IO.Directory.Exists("dump"))
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Test>
    Public Sub DriveListHoldsEachDriveAndChecksOneAtATime()
        ShowForm()
        ' Each expected item is the drive name, a space and its type, for example "C:\ Fixed".
        Dim drives = IO.DriveInfo.GetDrives().Select(Function(d) d.Name & " " & d.DriveType.ToString())
        Assert.That(form.CheckedListBox1.Items, [Is].EqualTo(drives))

        ' A second drive ensures there is another item to check besides the first.
        form.CheckedListBox1.Items.Add("E:\ Removable")
        ' Calls the protected OnMouseDown at (5,5), inside the first item, to stand for a left
        ' click.
        Dim mouseDownOnFirst = Sub() GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.CheckedListBox1, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        mouseDownOnFirst()
        Assert.That(form.CheckedListBox1.CheckedIndices, [Is].EqualTo({0}))

        form.CheckedListBox1.SetItemChecked(form.CheckedListBox1.Items.Count - 1, True)
        Assert.That(form.CheckedListBox1.CheckedIndices, [Is].EqualTo({form.CheckedListBox1.Items.Count - 1}))

        ' The first click checks the first item and unchecks the last; the second unchecks it,
        ' leaving nothing checked.
        mouseDownOnFirst()
        mouseDownOnFirst()
        Assert.That(form.CheckedListBox1.CheckedIndices, [Is].Empty)
    End Sub

    <Test>
    Public Sub DiscNumberBoxRefusesNonNumbersAndWarnsOutOfRange()
        ShowForm()
        Dim shown = Answering(Sub() form.TextBox1.Text = "x")
        Assert.That(MessageOf(shown.First()), [Is].EqualTo("Only numerical values between 2 and 255 accepted"))
        ' Refused text is cleared, while an out-of-range number below stays in the box.
        Assert.That(form.TextBox1.Text, [Is].Empty)

        shown = Answering(Sub() form.TextBox1.Text = "256")
        Assert.That(shown.Select(AddressOf MessageOf), [Is].EqualTo({"Logical Disc Numbers must be between 2 and 255"}))
        Assert.That(form.TextBox1.Text, [Is].EqualTo("256"))

        ' A valid value opens no window, so the list is empty.
        Assert.That(Answering(Sub() form.TextBox1.Text = "2"), [Is].Empty)
    End Sub

    <Test>
    Public Sub AboutShowsItsFourLines()
        ShowForm()
        ' Single fails unless exactly one window was shown.
        Dim shown = Answering(AddressOf form.AboutToolStripMenuItem.PerformClick).Single()
        Assert.That(shown.Text, [Is].EqualTo("About LDC32 Windows GUI"))
        Assert.That(MessageOf(shown).Split({Environment.NewLine}, StringSplitOptions.None), [Is].EqualTo({
            "LDC32 Windows GUI for Interface 1 Bis.", "Licensed under GPL.", "Programmed by Sample Developer 2018.", "LDC32.exe binary by Tool Author."}))
    End Sub

    Private Sub ShowFormWithCardChecked()
        ShowForm()
        form.CheckedListBox1.Items.Add("E:\ Removable")
        form.CheckedListBox1.SetItemChecked(form.CheckedListBox1.Items.Count - 1, True)
        ' Selecting the first item while the last is checked lets tests tell which of the two a
        ' command uses.
        form.CheckedListBox1.SelectedIndex = 0
    End Sub

    Private Shared Function Received() As String
        ' If the log never fills, the wait ends after 20 seconds and the read below throws;
        ' TrimEnd drops the trailing line break.
        WaitFor(Function() IO.File.Exists("ldc32.log") AndAlso New IO.FileInfo("ldc32.log").Length > 0)
        Return IO.File.ReadAllText("ldc32.log").TrimEnd()
    End Function

    <Test>
    Public Sub InitializeWithNoDriveCheckedAsksForOneAndRunsNothing()
        ShowForm()
        Dim shown = Answering(AddressOf form.InitCard.PerformClick)
        Assert.That(shown.Select(AddressOf MessageOf), [Is].EqualTo({"Please choose SD card drive"}))
        ' action still being Nothing shows no command was started.
        Assert.That(form.action, [Is].Null)
    End Sub

    <Test>
    Public Sub InitializeTakesTheCheckedDriveNotTheSelectedOne()
        ShowFormWithCardChecked()
        form.InitCard.PerformClick()
        ' The checked item "E:\ Removable" reaches the command as "E:", without the backslash or
        ' type.
        Assert.That(Received(), [Is].EqualTo("init 1 8 E:"))
    End Sub

    <Test>
    Public Sub FolderToCardCopiesTheChosenFolderAsTheDiscNumber()
        ShowFormWithCardChecked()
        Dim shown = Answering(AddressOf form.CopyToCard.PerformClick)
        ' With no disc number, the message asks for both.
        Assert.That(shown.Select(AddressOf MessageOf), [Is].EqualTo({"Please enter Logical Disc Number / choose SD card drive"}))

        form.TextBox1.Text = "7"
        shown = Answering(AddressOf form.CopyToCard.PerformClick)
        Assert.That(shown.Single().Text, [Is].EqualTo("Please Select folder"))
        ' Closing the folder dialog unanswered starts nothing.
        Assert.That(form.action, [Is].Null)

        ' The double space checks that the path reaches the command unchanged.
        Dim source = IO.Directory.CreateDirectory(IO.Path.Combine(folder, "My  Games")).FullName
        IO.File.WriteAllText(IO.Path.Combine(source, "a.tap"), "")
        ' Both accepting the folder itself by typing "Folder Selection." and picking a file inside
        ' it must copy the folder.
        For Each picked In {"Folder Selection.", "a.tap"}
            Answering(AddressOf form.CopyToCard.PerformClick,
                      Sub(dialog)
                          For Each typed In {source, picked}
                              ' The first pass types the folder path and accepts it, then the
                              ' second types the pick and accepts.
                              dialog.ActiveControl.Text = typed
                              dialog.AcceptButton.PerformClick()
                          Next
                      End Sub)
            ' The expected line is the folder, the disc number 7 from TextBox1, 8 and the drive
            ' "E:"; picked names the case on failure.
            Assert.That(Received(), [Is].EqualTo(source & " 7 8 E:"), picked)
            ' Deleting the log makes the next pass wait for a fresh one.
            IO.File.Delete("ldc32.log")
        Next
    End Sub

    <Test>
    Public Sub CardToImageRunsLdc32Dump()
        ShowFormWithCardChecked()
        form.CardToImage.PerformClick()
        ' The image command sends 0 in place of a disc number.
        Assert.That(Received(), [Is].EqualTo("dump 0 8 E:"))
    End Sub
End Class
