''' <summary>
''' Gives a window for running ldc32.exe against an SD card drive chosen from a list of the
''' machine's drives. Each button reads the drive letter from the checked list entry, builds a
''' command line in action and starts it through CMD without waiting for it to finish. Copying also
''' needs a logical disc number typed into TextBox1 and a source folder chosen through a file
''' dialog. Loading creates init and dump folders in the working directory, and exiting or closing
''' removes init with rd, which deletes it only if it is empty.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds the last command line built by a button; each click overwrites it.
    ''' </summary>
    Public action As String
    Public logicaldisk As Integer
    Private myStream As IO.Stream

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Shell does not wait by default, so the exit goes ahead while CMD may still be removing
        ' the folder.
        Shell("CMD /c rd init")
        Application.Exit()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim AboutCaption As String
        Dim AboutMsg1 As String = "LDC32 Windows GUI for Interface 1 Bis."
        Dim AboutMsg2 As String = "Licensed under GPL."
        Dim AboutMsg3 As String = "Programmed by Sample Developer 2018."
        Dim AboutMsg4 As String = "LDC32.exe binary by Tool Author."
        AboutCaption = "About LDC32 Windows GUI"

        MessageBox.Show(String.Concat(AboutMsg1, Environment.NewLine, AboutMsg2, Environment.NewLine, AboutMsg3, Environment.NewLine, AboutMsg4), AboutCaption)

    End Sub

    ''' <summary>
    ''' Keeps at most one drive checked: checking an item unchecks every other one, so
    ''' CheckedItems(0) later is the only selection.
    ''' </summary>
    Public Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        If e.NewValue = CheckState.Checked Then
            For i As Integer = 0 To CheckedListBox1.Items.Count - 1
                If i <> e.Index Then
                    CheckedListBox1.SetItemChecked(i, False)
                End If
            Next
        End If

    End Sub

    Public Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both paths are relative to the current working directory; if a folder already exists, md
        ' just fails inside CMD and loading continues.
        Shell("CMD /c md init")
        Shell("CMD /c md dump")

        For Each drive As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
            ' Entries look like "E:\ Removable", and the buttons rely on the first two characters
            ' being the drive letter and colon.
            CheckedListBox1.Items.Add(drive.Name & " " & drive.DriveType.ToString())
        Next

    End Sub

    Public Sub CheckedListBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckedListBox1.MouseDown

        ' Toggles the item on a single click; clicks on empty space give NoMatches and change
        ' nothing.
        Dim i As Integer = CheckedListBox1.IndexFromPoint(e.Location)

        If i <> ListBox.NoMatches Then
            CheckedListBox1.SetItemChecked(i, Not CheckedListBox1.GetItemChecked(i))
        End If

    End Sub

    Public Sub InitCard_Click(sender As Object, e As EventArgs) Handles InitCard.Click

        If (CheckedListBox1.CheckedItems.Count < 1) Then

            MessageBox.Show("Please choose SD card drive")

        Else

            Dim cardlocation As String = CheckedListBox1.CheckedItems(0).ToString()
            ' Keeps only the first two characters, e.g. "E:\ Removable" (length 13) becomes
            ' Remove(2, 11), which gives "E:".
            cardlocation = cardlocation.Remove(2, Len(cardlocation) - 2)
            action = ("ldc32.exe init 1  8 " + cardlocation)
            ' For drive E: the argument is "/cldc32.exe init 1  8 E:".
            System.Diagnostics.Process.Start("CMD", "/c" + action)

        End If

    End Sub

    Private Sub CopyToCard_Click(sender As Object, e As EventArgs) Handles CopyToCard.Click

        ' Only checks that the text is non-empty; the 2 to 255 range is just warned about in
        ' TextBox1_TextChanged.
        If (String.IsNullOrEmpty(TextBox1.Text) Or CheckedListBox1.CheckedItems.Count < 1) Then

            MessageBox.Show("Please enter Logical Disc Number / choose SD card drive")

        Else

            ' Turning off name validation and file-exists checks lets the user open a folder and
            ' accept the placeholder name, so the dialog acts as a folder picker.
            OpenFileDialog1.ValidateNames = False
            OpenFileDialog1.CheckFileExists = False
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.FileName = "Folder Selection."
            OpenFileDialog1.Title = "Please Select folder"
            OpenFileDialog1.InitialDirectory = "C:"
            OpenFileDialog1.Multiselect = False

            Dim result = OpenFileDialog1.ShowDialog()
            If result <> DialogResult.OK Then Return

            ' With Multiselect off there is one name, so Join returns that single path.
            Dim sourcefolder As String = String.Join(System.Environment.NewLine, OpenFileDialog1.FileNames)
            ' The dialog returns the path with the placeholder name, or the file the user picked,
            ' attached. Everything from the last path separator on is cut off. For example,
            ' "C:\Games\Folder Selection." becomes "C:\Games".
            sourcefolder = sourcefolder.Substring(0, sourcefolder.LastIndexOf(IO.Path.DirectorySeparatorChar))

            Dim cardlocation As String = CheckedListBox1.CheckedItems(0).ToString()
            cardlocation = cardlocation.Remove(2, Len(cardlocation) - 2)
            ' The quotes keep a folder with spaces as one argument, e.g. ldc32.exe "C:\My Games" 5
            ' 8 E:.
            action = ("ldc32.exe """ + sourcefolder + """ " + TextBox1.Text + " 8 " + cardlocation)
            ' UseShellExecute must be False for standard input to be redirected.
            Dim tool = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("CMD", "/c" + action) With {.UseShellExecute = False, .RedirectStandardInput = True})

            ' Sends one empty line to the tool's standard input straight away, without waiting for
            ' it to ask.
            tool.StandardInput.WriteLine()

        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

        ' Runs on every keystroke, so typing "12" first sees "1" and warns; out-of-range numbers
        ' are kept, while non-numeric text is cleared, which fires this handler again with "" and
        ' does nothing.
        If IsNumeric(TextBox1.Text) Then

            Select Case CDbl(TextBox1.Text)

                Case Is < 2, Is > 255

                    MessageBox.Show("Logical Disc Numbers must be between 2 and 255")

            End Select

        ElseIf TextBox1.Text <> "" Then

            MessageBox.Show("Only numerical values between 2 and 255 accepted")
            TextBox1.Clear()

        End If

    End Sub

    Private Sub CardToImage_Click(sender As Object, e As EventArgs) Handles CardToImage.Click

        If (CheckedListBox1.CheckedItems.Count < 1) Then

            MessageBox.Show("Please choose SD card drive")

        Else

            Dim cardlocation As String = CheckedListBox1.CheckedItems(0).ToString()
            cardlocation = cardlocation.Remove(2, Len(cardlocation) - 2)
            ' Builds the dump command, e.g. "ldc32.exe dump 0 8 E:".
            action = ("ldc32.exe dump 0 8 " + cardlocation)
            Dim tool = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("CMD", "/c" + action) With {.UseShellExecute = False, .RedirectStandardInput = True})
            tool.StandardInput.WriteLine()

        End If

    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Both branches remove init, so it runs for any close reason, including the close started
        ' by Application.Exit.
        If e.CloseReason = CloseReason.UserClosing Then

            Shell("CMD /c rd init")

        Else

            Shell("CMD /c rd init")

        End If

    End Sub

End Class
