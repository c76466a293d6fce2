Imports System.Net
Imports System.IO

Public Class mainForm



#Region "General Variables"
    Dim ostring As String 'the full, original path of the file.
    Dim filename As String 'the file's name
    Dim filenamenoext As String 'File name without extension
    Dim dir As String 'the parent folder of the file
    Dim appPath As String = Application.StartupPath() 'starting directory of this program
    Dim fileopen As Boolean = False 'boolean that holds whether or not a file is opened.
    Public xmlfile As String 'the path of the temp file that holds the msbt as xml

    Public Sub ClearVariables() 'when the next file is opened or a new file is created, this code clears all of the variables used with the files during saving and opening.
        Try
            ' The temp path is built from dir and filenamenoext, so it must be deleted before
            ' those are cleared. Errors are ignored.
            File.Delete(dir & "\" & filenamenoext & ".tmp")
        Catch ex As Exception

        End Try
        ostring = ""
        filename = ""
        filenamenoext = ""
        dir = ""
        xmlfile = ""
        fileopen = False ' Save and Save As need a .msbt read again
    End Sub


#End Region ' / Here are the general function variables.


#Region "msbconv Readers"

    Public Sub readIt()
        msbConv.StartInfo.FileName = appPath & "\res\msbconv.exe" ' starts msbconv
        ' Both paths are quoted so folders with spaces survive. The order is the source .msbt
        ' first, then the temp output.
        msbConv.StartInfo.Arguments = """" & ostring & """ """ & dir & "\" & filenamenoext & ".tmp""" 'args to convert msbt -> xml into the temp file
        msbConv.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        msbConv.Start()
        ' The form blocks until msbconv exits, because openXML reads the temp file straight after.
        msbConv.WaitForExit()
        If msbConv.ExitCode <> 0 Then ' msbconv could not read it and wrote no temp file
            Me.Text = "msbtEditor v2.0 - .msbt file could not be read!"
            Exit Sub
        End If
        Me.Text = "msbtEditor v2.0 - .msbt file read. Analyzing..."
        ' openXML reads from this path and both save routines pass it to msbconv.
        xmlfile = dir & "\" & filenamenoext & ".tmp"
        ' Save writes the edited text back over this same temp file before converting, so the temp
        ' file is both the output of reading and the input of saving.
        tmpfile = xmlfile
        fileopen = True
        openXML()
        Me.Text = "msbtEditor v2.0 - .msbt syntaxes applied. Done!"
    End Sub

    Public Sub openXML()
        editBox.Text = My.Computer.FileSystem.ReadAllText(xmlfile)
        editBox.SelectAll()
        editBox.SelectionColor = Color.Black
        Dim tagStart As Integer
        Dim text As String = editBox.Text
        tagStart = 0
        Do
            tagStart = text.IndexOf("<"c, tagStart)
            If tagStart < 0 Then
                Exit Do
            End If
            Dim tagEnd As Integer = text.IndexOf(">"c, tagStart)
            If tagEnd < 0 Then
                Exit Do
            End If
            editBox.Select(tagStart, tagEnd - tagStart + 1)
            editBox.SelectionColor = Color.DarkSlateGray 'colours every tag
            ' The search resumes at the '>' just found, so the next '<' search starts past this
            ' tag. A '<' with no closing '>' ends colouring, and the rest of the text stays black.
            tagStart = tagEnd
        Loop
        Highlight("red", "version", "label", "color", "src", "size")
        editBox.SelectionStart = 0
        editBox.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Always returns 1.
    ''' </summary>
    Public Function Highlight(ByVal highlightcolor As String, ByVal ParamArray WordsToFind() As Object) As Object
        For i As Integer = 0 To UBound(WordsToFind)
            ' Find with no start index matches only the first occurrence in the text, so each
            ' keyword is coloured once.
            editBox.Find(WordsToFind(i), RichTextBoxFinds.None)
            ' Only "red", "blue" and "green" are recognised, and "red" gives DarkOrange. Any other
            ' value leaves the found word at its current colour.
            Select Case highlightcolor
                Case "red"
                    editBox.SelectionColor = Color.DarkOrange
                Case "blue"
                    editBox.SelectionColor = Color.Blue
                Case "green"
                    editBox.SelectionColor = Color.Green
            End Select
            editBox.SelectionLength = 0
        Next
        Return 1
    End Function

    Private Sub openButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openButton.Click

        Dim options As New OpenFileDialog
        options.Filter = "Super Mario Galaxy 2 Text Files (*.msbt)|*.msbt|Text Files (*.txt)|*.txt|Raw Galaxy Text File (*.rgf)|*.rgf"
        If options.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Clearing first deletes the previous file's temp copy while its path is still known.
            ClearVariables()
            ostring = options.FileName
            filenamenoext = IO.Path.GetFileNameWithoutExtension(ostring)
            dir = IO.Path.GetDirectoryName(ostring)
            Dim ext As String
            ext = IO.Path.GetExtension(ostring)
            ' The extension match ignores case, as the dialog's filter does.
            Select Case ext.ToLower()
                Case ".msbt"
                    readIt()
                ' Text files are loaded as they are, with no colouring, and fileopen stays False.
                Case ".txt"
                    editBox.Text = My.Computer.FileSystem.ReadAllText(ostring)
                Case ".rgf"
                    editBox.Text = My.Computer.FileSystem.ReadAllText(ostring)
            End Select
        Else
        End If
    End Sub

    Private Sub newButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newButton.Click
        ' New only acts after a .msbt has been read, since only readIt sets fileopen.
        If (fileopen = True) Then
            If MessageBox.Show("Are you sure you want to close your current file and make a new one?", "msbtEditor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ClearVariables()
                editBox.Clear()
                fileopen = False
                Me.Text = "msbtEditor v2.0 - Ready."
            Else

            End If
        End If


    End Sub

    Dim savestring As String
    Dim tmpfile As String

    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click

        SaveMSBT()

    End Sub

    Public Sub SaveMSBT()
        ' This needs a .msbt to have been read first, since tmpfile and xmlfile are set only in
        ' readIt.
        Dim tmpwriter As New StreamWriter(tmpfile, False)
        tmpwriter.Write(editBox.Text)
        tmpwriter.Close()
        msbConv.StartInfo.FileName = appPath & "\res\msbconv.exe"
        ' Only the temp file is passed, so the output location is left to msbconv.
        msbConv.StartInfo.Arguments = """" & xmlfile & """"
        msbConv.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        msbConv.Start()
        msbConv.WaitForExit()
        If msbConv.ExitCode = 0 Then
            Me.Text = "msbtEditor v2.0 - .msbt file saved!"
        Else
            Me.Text = "msbtEditor v2.0 - .msbt file could not be saved!"
        End If
    End Sub

    Sub SaveMSBTAs()
        Dim tmpwriter As New StreamWriter(tmpfile, False)
        tmpwriter.Write(editBox.Text)
        tmpwriter.Close() 'writes current editbox text to the temp file
        msbConv.StartInfo.FileName = appPath & "\res\msbconv.exe" ' starts msbconv
        ' The second argument is the path chosen in the Save As dialog.
        msbConv.StartInfo.Arguments = """" & xmlfile & """" & " " & """" & savestring & """" 'args to convert xml -> msbt with savestring path
        msbConv.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        msbConv.Start()
        msbConv.WaitForExit()
        If msbConv.ExitCode = 0 Then
            Me.Text = "msbtEditor v2.0 - .msbt file saved!"
        Else
            Me.Text = "msbtEditor v2.0 - .msbt file could not be saved!"
        End If
    End Sub

    Private Sub saveasButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveasButton.Click
        Dim savetextbox As New SaveFileDialog
        savetextbox.Filter = "Super Mario Galaxy 2 Text Files (*.msbt)|*.msbt|Text File|*.txt|Raw Galaxy Text File|*.rgf"
        If savetextbox.ShowDialog = Windows.Forms.DialogResult.OK Then
            savestring = savetextbox.FileName
            SaveMSBTAs()
        End If
    End Sub
#End Region ' msbconv is a program that converts msbt -> xml and vice versa.

    Private Sub mainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load 'when the form is loaded, this code scans for command line arguments.
        If My.Application.CommandLineArgs.Count > 0 Then
            ostring = My.Application.CommandLineArgs(0)
            ' An empty first argument is ignored.
            If ostring = "" Then

            Else
                filenamenoext = IO.Path.GetFileNameWithoutExtension(ostring)
                dir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(ostring)) ' a relative path has no folder of its own
                readIt()
            End If
        Else
        End If
    End Sub

    Private Sub MetroAppButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroAppButton1.Click
        ' Save and Save As are enabled or disabled each time the File menu opens, following fileopen.
        If fileopen = True Then
            saveButton.Enabled = True
            saveasButton.Enabled = True
        Else
            saveButton.Enabled = False
            saveasButton.Enabled = False

        End If
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close() ' closing runs FormClosing, which deletes the temp file
    End Sub

    Private Sub MetroShell1_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroShell1.HelpButtonClick
        Process.Start("http://forum.example/index.cgi?board=storytext&action=display&thread=1411&page=1") '' go to help thread :)
    End Sub

    Private Sub mainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            File.Delete(dir & "\" & filenamenoext & ".tmp")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MetroShell1_SettingsButtonClick(sender As Object, e As EventArgs) Handles MetroShell1.SettingsButtonClick

        CheckForUpdates()
    End Sub

    Public Sub CheckForUpdates()
        Try
            Dim myRequest As HttpWebRequest = HttpWebRequest.Create("http://updates.example/msbtEditor.txt")
            Dim myResponse As HttpWebResponse = myRequest.GetResponse
            Dim myStream As StreamReader = New StreamReader(myResponse.GetResponseStream())
            Dim str As String = myStream.ReadToEnd()
            myStream.Close() ' closes the response stream, which frees the connection
            Dim verString As String = Application.ProductVersion
            If str.Contains(verString) Then
                MessageBox.Show("You are up-to-date!")
            Else
                Dim result As Integer
                result = MsgBox("There is a new version of the msbtEditor available! Would you like to download it now?" & vbCrLf & "WARNING: The editor will be closed when 'yes is pressed!", MsgBoxStyle.YesNo)
                If result = vbYes Then
                    Process.Start("http://updates.example/msbtEditor.zip")
                    ' The form closes right after the download link is opened.
                    Me.Close()
                Else

                End If

            End If
        Catch ex As Exception
            MessageBox.Show("An error occured." & vbCrLf & vbCrLf & ex.ToString)
        End Try
    End Sub

End Class
