Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Shared helpers for the tests below. Each helper drives the editor through the same controls and
''' modal dialogs a user would use.
''' </summary>
Module Helpers
    Public LastMessage As String ' the text of the last message box that Answer pressed a button on

    ''' <summary>
    ''' Walks the tree depth-first and yields each control before its own children. The parent
    ''' itself is left out. For example, a form holding a panel that holds a button yields the
    ''' panel, then the button.
    ''' </summary>
    Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) AllControls(c).Prepend(c))
    End Function

    ' Answers the next modal dialog: types fileName into its file name box, if given, then presses
    ' the button with that text.
    Sub Answer(button As String, Optional fileName As String = Nothing)
        ' Answer must be called before the click that opens the dialog, because that click blocks
        ' until the dialog closes. A Windows Forms timer ticks on the UI thread, so it still runs
        ' inside the dialog's message loop and can press the button from there.
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The editor counts as non-modal because it is opened with Show. While no modal
                ' form is open, the tick returns and polls again 100 ms later. LastOrDefault picks
                ' the most recently opened dialog.
                Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(form) form.Modal)
                If dialog Is Nothing Then Return
                ' Stopping the timer before pressing anything makes each Answer call handle
                ' exactly one dialog. That is why the tests arm Answer again before every click
                ' that opens a dialog.
                timer.Stop()
                ' Reads the non-public instance field msgbox_text of the dialog. If the dialog's
                ' type has no such field, GetField gives Nothing and ?. sets LastMessage to
                ' Nothing.
                LastMessage = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dialog)
                Dim controls = AllControls(dialog).ToList()
                ' The editable DropDown combo box is taken to be the file-name box. First throws
                ' inside the tick handler if there is none.
                If fileName IsNot Nothing Then controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                ' Ampersands are stripped so that a button captioned "&Open" matches "Open". First
                ' throws if no button carries that text.
                controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Each test gets its own randomly named folder under the temp path, so files written by one
    ''' test are never seen by another.
    ''' </summary>
    Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ' Makes a .msbt in a new folder with msbconv's XML-to-MSBT path, as a user would.
    Function MakeMsbt() As String
        Dim dir = NewFolder()
        ' Big-endian XML with two messages, one of them holding a control element. The later tests
        ' look for the labels, the text and the control exactly as written here.
        File.WriteAllText(Path.Combine(dir, "sample.xml"), "<msbt endian=""big""><message label=""Greeting"">Hello there<control group=""0"" type=""3"" params=""0001"" /></message><message label=""Farewell"">Bye</message></msbt>")
        ' With only one argument, msbconv writes its output beside the input with the extension
        ' .msbt, which is why sample.msbt is returned. The quotes keep a temp path that contains
        ' spaces as a single argument.
        Assert.Equal(0, Msbconv("""" & Path.Combine(dir, "sample.xml") & """").ExitCode)
        Return Path.Combine(dir, "sample.msbt")
    End Function

    Function Msbconv(arguments As String) As Process
        ' Standard error is redirected so that RefusesWhatItCannotReadWithNoOutput can check the
        ' error text. WaitForExit must finish before the caller reads ExitCode.
        Dim run = Process.Start(New ProcessStartInfo(Path.Combine(Application.StartupPath, "res", "msbconv.exe"), arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
        run.WaitForExit()
        Return run
    End Function

    Function ShowEditor() As mainForm
        Dim editor As New mainForm
        ' Show returns at once, so the test keeps running on the same thread as the form. Most
        ' tests dispose the form with Using.
        editor.Show()
        Return editor
    End Function

    Sub OpenFile(editor As mainForm, fileName As String)
        ' Armed before the click, because openButton's file dialog blocks until Answer types the
        ' name and presses Open.
        Answer("Open", fileName)
        editor.openButton.PerformClick()
    End Sub

    Function TmpOf(msbt As String) As String
        ' For example, /tmp/x/sample.msbt gives /tmp/x/sample.tmp, the file the tests expect the
        ' editor to keep beside an open .msbt.
        Return Path.ChangeExtension(msbt, ".tmp")
    End Function

    Function ShellStrip(editor As mainForm) As MenuStrip
        ' The menu strip sits inside MetroShell1 rather than directly on the form, so it is found
        ' by walking the shell's controls.
        Return AllControls(editor.MetroShell1).OfType(Of MenuStrip)().First()
    End Function

    Function ShellButton(editor As mainForm, text As String) As ToolStripItem
        ' Text must match exactly, so "HELP" and "UPDATE" work, but the File menu would need
        ' "&File".
        Return ShellStrip(editor).Items.Cast(Of ToolStripItem)().First(Function(item) item.Text = text)
    End Function
End Module

Public Class EditorTests
    <Fact>
    Sub StartShowsTheEditor()
        Using editor = ShowEditor()
            Assert.Equal("msbtEditor v2.0", editor.Text)
            ' Sorting the texts checks only which items the strip holds, not their order from left
            ' to right.
            Assert.Equal({"&ABOUT", "&EDIT", "&File", "HELP", "UPDATE"}, ShellStrip(editor).Items.Cast(Of ToolStripItem)().Select(Function(item) item.Text).OrderBy(Function(text) text))
            Assert.True(editor.editBox.Visible)
            Assert.False(editor.MetroTabPanel2.Visible)
            Assert.Equal("", editor.editBox.Text)
            ' The status label's Owner is expected to be the status bar, which shows the label is
            ' placed on it.
            Assert.Same(editor.MetroStatusBar1, editor.LabelItem1.Owner)
        End Using
    End Sub

    <Fact>
    Sub OpenMsbtShowsItsMessagesWithTagsColoured()
        Dim msbt = MakeMsbt()
        Dim bad = Path.Combine(Path.GetDirectoryName(msbt), "bad.msbt")
        ' The name says .msbt but the content is neither format. Opening it first, then a good
        ' file, checks that the editor recovers after a failed read.
        File.WriteAllText(bad, "neither MSBT nor XML")
        Using editor = ShowEditor()
            OpenFile(editor, bad)
            Assert.Equal("msbtEditor v2.0 - .msbt file could not be read!", editor.Text)
            OpenFile(editor, msbt)
            Dim text = editor.editBox.Text
            Assert.Contains("label=""Greeting""", text)
            Assert.Contains(">Hello there<control group=""0"" type=""3"" params=""0001"" /></message>", text)
            Assert.Contains("label=""Farewell"">Bye</message>", text)
            ' Selecting the first character of a message tag and reading SelectionColor checks the
            ' colour given to that tag.
            editor.editBox.Select(text.IndexOf("<message"), 1)
            Assert.Equal(Color.DarkSlateGray, editor.editBox.SelectionColor)
            Assert.Equal("msbtEditor v2.0 - .msbt syntaxes applied. Done!", editor.Text)
            Assert.True(File.Exists(TmpOf(msbt)))
        End Using
    End Sub

    <Fact>
    Sub OpenTextShowsItAsItIsAndLeavesSaveDisabled()
        Dim dir = NewFolder()
        File.WriteAllText(Path.Combine(dir, "notes.txt"), "plain <text>")
        File.WriteAllText(Path.Combine(dir, "upper.TXT"), "other casing")
        Using editor = ShowEditor()
            OpenFile(editor, MakeMsbt())
            OpenFile(editor, Path.Combine(dir, "notes.txt"))
            Assert.Equal("plain <text>", editor.editBox.Text)
            ' Opening and closing the File menu raises its Click, which is where the test expects
            ' Save to be switched on or off. After a .txt, it is expected to stay off.
            editor.MetroAppButton1.ShowDropDown()
            editor.MetroAppButton1.HideDropDown()
            Assert.False(editor.saveButton.Enabled)
            ' The upper-case .TXT extension is expected to be handled like .txt.
            OpenFile(editor, Path.Combine(dir, "upper.TXT"))
            Assert.Equal("other casing", editor.editBox.Text)
        End Using
    End Sub

    <Fact>
    Sub CommandLineFileIsReadAtStart()
        Dim msbt = MakeMsbt()
        Dim deadline = Now.AddSeconds(60)
        ' The file is named as a user in its folder would, with no folder.
        Using editor = Process.Start(New ProcessStartInfo(Path.Combine(Application.StartupPath, "NuntiusNovus.exe"), "sample.msbt") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(msbt)})
            ' Waits until the .tmp holds the second message's label, not merely until it exists,
            ' since it may be seen before it is fully written. The loop polls every 100 ms and
            ' fails after 60 s.
            Do Until File.Exists(TmpOf(msbt)) AndAlso File.ReadAllText(TmpOf(msbt)).Contains("label=""Farewell""")
                Assert.True(Now < deadline, "the program wrote no .tmp for its argument")
                Thread.Sleep(100)
            Loop
            ' The editor never exits by itself, so it is killed once the .tmp is seen.
            editor.Kill()
        End Using
    End Sub

    <Fact>
    Sub NewAfterAnMsbtClearsTheEditorAndDeletesTheTmp()
        Dim msbt = MakeMsbt()
        Using editor = ShowEditor()
            OpenFile(editor, msbt)
            ' New is expected to ask a Yes/No question first, so the answer is armed before the
            ' click.
            Answer("Yes")
            editor.newButton.PerformClick()
            Assert.Equal("", editor.editBox.Text)
            Assert.False(File.Exists(TmpOf(msbt)))
            Assert.Equal("msbtEditor v2.0 - Ready.", editor.Text)
        End Using
    End Sub

    <Fact>
    Sub SaveWritesTheEditIntoTheMsbt()
        Dim msbt = MakeMsbt()
        Using editor = ShowEditor()
            OpenFile(editor, msbt)
            Dim text = editor.editBox.Text
            ' Removing the closing root tag makes the XML malformed, so this first save is
            ' expected to fail.
            editor.editBox.Text = text.Replace("</msbt>", "")
            ' Save becomes usable only after the File menu has been opened with a file loaded, as
            ' OpeningTheFileMenuEnablesSaveAndSaveAs checks.
            editor.MetroAppButton1.ShowDropDown()
            editor.MetroAppButton1.HideDropDown()
            editor.saveButton.PerformClick()
            Assert.Equal("msbtEditor v2.0 - .msbt file could not be saved!", editor.Text)
            editor.editBox.Text = text.Replace("Hello there", "Edited")
            editor.saveButton.PerformClick()
            Assert.Equal("msbtEditor v2.0 - .msbt file saved!", editor.Text)
            ' Reopening the file reads it back, proving the edit reached the .msbt and not only
            ' the edit box.
            OpenFile(editor, msbt)
            Assert.Contains(">Edited<control", editor.editBox.Text)
        End Using
    End Sub

    <Fact>
    Sub SaveAsWritesTheEditToTheChosenPath()
        Dim msbt = MakeMsbt()
        Dim chosen = Path.Combine(Path.GetDirectoryName(msbt), "copy.msbt")
        Using editor = ShowEditor()
            OpenFile(editor, msbt)
            Dim text = editor.editBox.Text
            editor.editBox.Text = text.Replace("</msbt>", "")
            Answer("Save", chosen)
            editor.saveasButton.PerformClick()
            Assert.Equal("msbtEditor v2.0 - .msbt file could not be saved!", editor.Text)
            ' A failed Save As must leave no file at the chosen path.
            Assert.False(File.Exists(chosen))
            editor.editBox.Text = text.Replace("Bye", "Later")
            Answer("Save", chosen)
            editor.saveasButton.PerformClick()
            OpenFile(editor, chosen)
            Assert.Contains(">Later</message>", editor.editBox.Text)
        End Using
    End Sub

    <Fact>
    Sub OpeningTheFileMenuEnablesSaveAndSaveAsWhenAnMsbtIsOpen()
        Using editor = ShowEditor()
            editor.MetroAppButton1.ShowDropDown()
            editor.MetroAppButton1.HideDropDown()
            Assert.False(editor.saveasButton.Enabled)
            OpenFile(editor, MakeMsbt())
            ' Opening a file alone does not enable Save. Only opening the File menu afterwards
            ' does.
            Assert.False(editor.saveButton.Enabled)
            editor.MetroAppButton1.ShowDropDown()
            editor.MetroAppButton1.HideDropDown()
            Assert.True(editor.saveButton.Enabled AndAlso editor.saveasButton.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ExitClosesTheWindow()
        ' No Using here, because Exit is expected to close and dispose the form itself.
        Dim editor = ShowEditor()
        editor.exitButton.PerformClick()
        Assert.True(editor.IsDisposed)
    End Sub

    <Fact>
    Sub AboutTabShowsItsPanelAndEditBringsTheEditorBack()
        Using editor = ShowEditor()
            ' Clicking the tab checks it, shows its own panel and hides the other tab panels.
            editor.MetroTabItem2.PerformClick()
            Assert.True(editor.label.Visible AndAlso editor.ReflectionImage1.Visible)
            Assert.Equal("msbtEditor", editor.aboutLabel.Text)
            Assert.False(editor.editBox.Visible)
            editor.MetroTabItem1.PerformClick()
            Assert.True(editor.editBox.Visible)
            Assert.False(editor.MetroTabPanel2.Visible)
        End Using
    End Sub

    <Fact>
    Sub HelpButtonReachesItsHandler()
        Using editor = ShowEditor()
            ' The handler's Process.Start of the help address fails under Mono 6.8 (mono/mono#19836).
            Assert.Throws(Of Win32Exception)(Sub() ShellButton(editor, "HELP").PerformClick())
        End Using
    End Sub

    <Fact>
    Sub UpdateButtonComparesTheServersVersionFile()
        Dim folder = NewFolder()
        ' Port 0 lets the system choose a free port, which is read back and released. The update
        ' server binds it later, and http_proxy sends the editor's web requests to it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Using editor = ShowEditor()
            Dim update = ShellButton(editor, "UPDATE")
            Answer("OK")
            update.PerformClick()
            ' No server is listening yet, so the update check is expected to report an error.
            Assert.StartsWith("An error occured.", LastMessage)

            File.WriteAllText(Path.Combine(folder, "msbtEditor.txt"), "2.0.0.1")
            ' A background thread does not keep the test process alive, which matters because the
            ' server's Main loops forever. The one-second sleep gives the listener time to start.
            Dim server As New Thread(Sub() UpdateServer.Program.Main({port.ToString(), folder})) With {.IsBackground = True}
            server.Start()
            Thread.Sleep(1000)
            Answer("OK")
            update.PerformClick()
            Assert.Equal("You are up-to-date!", LastMessage)

            File.WriteAllText(Path.Combine(folder, "msbtEditor.txt"), "2.1.0.0")
            ' "No" declines the offered update, and the editor is expected to stay open
            ' afterwards.
            Answer("No")
            update.PerformClick()
            Assert.StartsWith("There is a new version", LastMessage)
            Assert.True(editor.Visible)
        End Using
    End Sub

    <Fact>
    Sub ClosingTheWindowDeletesTheTmp()
        Dim msbt = MakeMsbt()
        Dim editor = ShowEditor()
        OpenFile(editor, msbt)
        ' Close disposes a form opened with Show. Closing is expected to remove the .tmp.
        editor.Close()
        Assert.False(File.Exists(TmpOf(msbt)))
    End Sub
End Class

''' <summary>
''' Runs msbconv directly and checks the bytes and text it writes.
''' </summary>
Public Class MsbconvTests
    <Fact>
    Sub KeepsAttributesControlsAndLittleEndianThroughMsbt()
        Dim dir = NewFolder()
        ' The line breaks before each message and before the closing tag, plus the empty second
        ' message, make this text the exact form expected back after the round trip.
        Dim xml = "<msbt endian=""little"" slots=""3"" attributeSize=""2"">" & vbLf & "<message label=""One"" attributes=""0102"">A<control group=""4"" type=""5"" params=""0607"" />" & vbLf & "B</message>" & vbLf & "<message label=""Two"" attributes=""0304""></message>" & vbLf & "</msbt>"
        File.WriteAllText(Path.Combine(dir, "in.xml"), xml)
        Assert.Equal(0, Msbconv("""" & Path.Combine(dir, "in.xml") & """ """ & Path.Combine(dir, "out.msbt") & """").ExitCode)
        Dim msbt = File.ReadAllBytes(Path.Combine(dir, "out.msbt"))
        ' FF FE is the byte-order mark stored in a little-endian MSBT.
        Assert.Equal({&HFF, &HFE}, msbt.Skip(8).Take(2).Select(Function(b) CInt(b)))
        ' BitConverter reads in the host's byte order. The check assumes a little-endian host,
        ' which matches this file's order, and expects the file size stored at 0x12.
        Assert.Equal(msbt.Length, BitConverter.ToInt32(msbt, &H12))
        ' Every section is padded, so the whole file is expected to be a multiple of 16 bytes
        ' long.
        Assert.Equal(0, msbt.Length Mod 16)
        Assert.Equal(0, Msbconv("""" & Path.Combine(dir, "out.msbt") & """ """ & Path.Combine(dir, "back.xml") & """").ExitCode)
        ' EndsWith allows for the XML declaration line written ahead of the root element.
        Assert.EndsWith(xml, File.ReadAllText(Path.Combine(dir, "back.xml")))
    End Sub

    <Fact>
    Sub RefusesWhatItCannotReadWithNoOutput()
        Dim dir = NewFolder()
        ' The first content carries the MSBT magic but is far too short. The second is neither
        ' MSBT nor XML.
        For Each content In {"MsgStdBn and no more", "neither MSBT nor XML"}
            File.WriteAllText(Path.Combine(dir, "bad.msbt"), content)
            Dim run = Msbconv("""" & Path.Combine(dir, "bad.msbt") & """ """ & Path.Combine(dir, "out.xml") & """")
            Assert.NotEqual(0, run.ExitCode)
            Assert.StartsWith("msbconv:", run.StandardError.ReadToEnd())
            ' Failure must leave no output file behind.
            Assert.False(File.Exists(Path.Combine(dir, "out.xml")))
        Next
    End Sub
End Class
