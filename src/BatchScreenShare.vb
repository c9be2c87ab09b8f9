' Shares screenshot files from an art folder one at a time through a chain of asynchronous web
' calls. ShowDialog(folder) must set ARTFolder before the button is pressed. The click then
' collects top-level files ending in _SCR.JPG or _SCR2.JPG that measure 250 by 188 pixels. For
' each file, UploadHash posts its hash and a game id to a check service, and the completion
' handler uploads the file only on an UPLOAD reply; nextFile then advances currentIndex and starts
' the next check. The files list, currentIndex, the shared client and the counters carry state
' between these steps, so only one request is in flight at a time.
Imports System.Net
Imports System.Text

Namespace OPL_Manager
Public Class BatchScreenShare
    Private ARTFolder As String
    Private client As WebClient
    ''' <summary>
    ''' Filled once by the click; currentIndex points into it for the whole chain.
    ''' </summary>
    Dim files As New List(Of String)
    Dim currentIndex As Integer = 0
    Dim countExists As Integer = 0
    Dim countUploaded As Integer = 0

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Enabled = False

        LogAdd("Starting Sharing!")

        Dim countFound As Integer = 0

        For Each filename As String In My.Computer.FileSystem.GetFiles(ARTFolder, FileIO.SearchOption.SearchTopLevelOnly)
            ' ToUpper makes the suffix test case-insensitive, so "a_scr.jpg" matches too.
            If filename.ToUpper.EndsWith("_SCR.JPG") Or filename.ToUpper.EndsWith("_SCR2.JPG") Then
                ' Loading from a copy of the bytes leaves the file itself unlocked while its size
                ' is checked. A file that is no image is skipped.
                Dim img As Image
                Try
                    img = Image.FromStream(New System.IO.MemoryStream(IO.File.ReadAllBytes(filename)))
                Catch ex As ArgumentException
                    Continue For
                End Try
                If img.Width = 250 And img.Height = 188 Then
                    countFound = countFound + 1
                    files.Add(filename)
                End If
                img.Dispose()
            End If
        Next

        L_Status_Found.Text = "ScreenShots found: " & countFound.ToString
        ProgressBar1.Maximum = files.Count

        If (files.Count > 0) Then
            UploadHash()
        End If
    End Sub

    Private Sub UploadHash()
        Dim filename As String = files.Item(currentIndex)

        ' The id is taken from the full path and the pattern is case-sensitive, so a path ending
        ' "SLUS_123.45_SCR.JPG" gives "SLUS_123.45".
        Dim reg As New System.Text.RegularExpressions.Regex("[A-Z][A-Z][A-Z][A-Z]_[0-9][0-9][0-9]\.[0-9][0-9]")
        Dim m As System.Text.RegularExpressions.Match = reg.Match(filename)
        ' Returning here calls no nextFile, so no later file in the list is processed.
        If Not m.Success Then
            MsgBox("ERROR: Can't get gameid from filename: " & filename)
            Return
        End If

        Dim nvc = New System.Collections.Specialized.NameValueCollection
        Dim filehash As String = CommonFuncs.GetMD5(filename)
        nvc.Add("HASH", filehash)
        nvc.Add("GAMEID", m.Value)

        Try
            ' Turning off Expect 100-Continue makes the POST send its body at once instead of
            ' first waiting for the server's go-ahead.
            ServicePointManager.Expect100Continue = False
            client = New WebClient()
            ' The callback removes this handler and disposes the client, so each WebClient serves
            ' exactly one request.
            AddHandler client.UploadValuesCompleted, AddressOf UploadValuesComleted
            client.UploadValuesAsync(New Uri("http://uploads.example/opl/upload_scr_check.php"), nvc)
        Catch ex As System.Net.WebException
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub UploadValuesComleted(sender As Object, e As UploadValuesCompletedEventArgs)
        RemoveHandler client.UploadValuesCompleted, AddressOf UploadValuesComleted
        client.Dispose()

        ' A failed request is logged and its file skipped.
        If e.Error IsNot Nothing Then
            LogAdd(IO.Path.GetFileName(files(currentIndex)) & " - ERROR: " & e.Error.Message)
            nextFile()
            Return
        End If

        Dim response As String = New System.Text.UTF8Encoding().GetString(e.Result)
        ' Trimming and upper-casing let replies such as " upload" followed by a newline still
        ' match.
        response = response.Trim().ToUpper
        If response = "UPLOAD" Then
            uploadFile()
        ElseIf response = "EXISTS" Then
            LogAdd(IO.Path.GetFileName(files(currentIndex)) & " - Already exists. Can't upload.")
            countExists = countExists + 1
            nextFile()
        Else
            LogAdd("ERROR: Server response: " & response)
            nextFile()
        End If
    End Sub

    Private Sub uploadFile()
        Try
            ServicePointManager.Expect100Continue = False
            client = New WebClient()
            AddHandler client.UploadFileCompleted, AddressOf UploadFileCompleted
            ' Only reached after an UPLOAD reply for the same currentIndex, so the file sent is
            ' the one whose hash was checked.
            client.UploadFileAsync(New Uri("http://uploads.example/opl/upload_scr.php"), files(currentIndex))
        Catch ex As System.Net.WebException
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub UploadFileCompleted(sender As Object, e As UploadFileCompletedEventArgs)
        RemoveHandler client.UploadFileCompleted, AddressOf UploadFileCompleted
        client.Dispose()

        ' A failed upload is logged, not counted, and its file skipped.
        If e.Error IsNot Nothing Then
            LogAdd(IO.Path.GetFileName(files(currentIndex)) & " - ERROR: " & e.Error.Message)
            nextFile()
            Return
        End If
        Dim response As String = System.Text.Encoding.UTF8.GetString(e.Result)
        LogAdd(IO.Path.GetFileName(files(currentIndex)) & " - Response: " & response)
        countUploaded = countUploaded + 1
        nextFile()
    End Sub

    Private Sub nextFile()
        L_Status_Exists.Text = "Already Exists: " & countExists
        L_Status_Shared.Text = "Shared: " & countUploaded

        ' UploadHash only starts an asynchronous call and returns, so this mutual recursion does
        ' not deepen the stack; the next step runs from the completion callback.
        If currentIndex < files.Count - 1 Then
            currentIndex = currentIndex + 1

            ' Values are one-based: with 3 files, moving to index 1 sets the bar to 2, shows "File
            ' 2 of 3" and rounds 200/3 to 67%.
            ProgressBar1.Value = currentIndex + 1
            L_Status_Progress.Text = "Progress: " & Math.Round((100 * (currentIndex + 1)) / files.Count, 0) & "%"
            L_Status_Fileof.Text = "File " & currentIndex + 1 & " of " & files.Count
            ' Lets the form repaint the labels before the next request starts.
            Application.DoEvents()
            UploadHash()
        Else
            ' The bar and labels show the end also when there was only one file.
            ProgressBar1.Value = files.Count
            L_Status_Progress.Text = "Progress: 100%"
            L_Status_Fileof.Text = "File " & files.Count & " of " & files.Count
            LogAdd("Sharing complete!!!")
            MsgBox("All uploaded!")
        End If
    End Sub

    ''' <summary>
    ''' Sets the folder that the click will scan, then shows the form modally.
    ''' </summary>
    Overloads Function ShowDialog(ByVal _FolderART As String) As DialogResult
        ARTFolder = _FolderART

        Return ShowDialog()
    End Function

    ''' <summary>
    ''' Add text to the upper of the listbox.
    ''' </summary>
    Private Sub LogAdd(ByVal text As String)
        ' Inserting at 0 keeps the newest entry on top.
        ListBox1.Items.Insert(0, text)
    End Sub


End Class
End Namespace
