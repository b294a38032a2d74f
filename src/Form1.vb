Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.IO.Compression


Public Class Form1
    'Main window functions
    Dim drag As Boolean
    ''' <summary>
    ''' Drag state for moving the window by its Panel2 area: MouseDown sets drag and stores the
    ''' cursor's offset from the form's top-left corner in mousex and mousey, MouseMove reads them,
    ''' and MouseUp clears drag.
    ''' </summary>
    Dim mousex As Integer
    Dim mousey As Integer

    ''' <summary>
    ''' Makes a desktop .lnk for the POS executable unless one with that name already exists, so an
    ''' existing shortcut is never replaced or repointed. The presence of AppName.dll next to this
    ''' program decides the target folder: this program's own directory if the dll is there,
    ''' otherwise the folder typed or browsed into PathTxt. Only the target folder differs between
    ''' the two branches.
    ''' </summary>
    Sub CreateDesktopShortcutPOS()

        ' Get the path of the current executable
        Dim exePath As String = My.Application.Info.DirectoryPath


        ' Combine the path and the dll to check if it exists
        Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")


        ' Check if the file exists
        If File.Exists(appNamePath) Then
            ' Any failure, from the shell object or from saving the .lnk, is caught here and shown
            ' in a message box rather than thrown, so the update flow that calls this still
            ' reaches its success message.
            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "DordaFen_POS.lnk"
                ' The desktop folder comes from the per-user DesktopDirectory special folder, so
                ' the shortcut is created for the current user only.
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(My.Application.Info.DirectoryPath, "DordaFen_POS.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    ' WshShell is the Windows Script Host COM object; CreateShortcut only builds
                    ' the shortcut in memory, and nothing is written to disk until Save is called.
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    ' In Windows Script Host, WindowStyle 1 opens the target in a normal window,
                    ' as opposed to minimized or maximized.
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to DordaFen POS"
                    ' The ",0" suffix selects the first icon resource inside the target
                    ' executable, so the shortcut shows the program's own icon.
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        Else

            ' This is the fallback used when AppName.dll is not beside this program. Because the
            ' target comes from PathTxt.Text, the shortcut points to whatever folder the user
            ' chose, and the .exe does not have to exist yet for Save to succeed.
            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "DordaFen_POS.lnk"
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(PathTxt.Text, "DordaFen_POS.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to DordaFen POS"
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same procedure as the POS shortcut method, but it writes the ERP .lnk and targets the ERP
    ''' executable. It uses the same AppName.dll test to choose between this program's directory and
    ''' PathTxt.
    ''' </summary>
    Sub CreateDesktopShortcutERP()

        ' Get the path of the current executable
        Dim exePath As String = My.Application.Info.DirectoryPath


        ' Combine the path and the dll to check if it exists
        Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")


        ' Check if the file exists
        If File.Exists(appNamePath) Then
            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "DordaFen_ERP.lnk"
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(My.Application.Info.DirectoryPath, "DordaFen_ERP.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to DordaFen ERP"
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        Else

            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "DordaFen_ERP.lnk"
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(PathTxt.Text, "DordaFen_ERP.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to DordaFen ERP"
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Third shortcut variant, used only after the SybeZo update. It follows the same AppName.dll
    ''' test and the same skip-if-exists rule for its own .lnk name.
    ''' </summary>
    Sub CreateDesktopShortcutCP()

        ' Get the path of the current executable
        Dim exePath As String = My.Application.Info.DirectoryPath


        ' Combine the path and the dll to check if it exists
        Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")


        ' Check if the file exists
        If File.Exists(appNamePath) Then
            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "SybeZo.lnk"
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(My.Application.Info.DirectoryPath, "SybeZo.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to SybeZo"
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        Else

            Try
                ' Define shortcut name and location
                Dim shortcutName As String = "SybeZo.lnk"
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)

                ' Define the target executable
                Dim targetPath As String = Path.Combine(PathTxt.Text, "SybeZo.exe")

                ' Create the shortcut if it doesn't exist
                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = targetPath
                    shortcut.WorkingDirectory = Path.GetDirectoryName(targetPath)
                    shortcut.WindowStyle = 1
                    shortcut.Description = "Shortcut to SybeZo"
                    shortcut.IconLocation = targetPath & ",0"
                    shortcut.Save()
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Stops every running instance of the three listed process names so their executables are no
    ''' longer locked when the download handler deletes and re-extracts them. Form1_Load calls this
    ''' at startup, before any update begins.
    ''' </summary>
    Private Sub CloseDordaFenProcesses()
        Dim processNames() As String = {"DordaFen_ERP", "DordaFen_POS", "SybeZo"}

        For Each processName As String In processNames
            ' GetProcessesByName takes the name without the .exe extension and returns an empty
            ' array, not Nothing, when no instance is running, which is why the Length check below
            ' is enough.
            Dim processes() As Process = Process.GetProcessesByName(processName)

            If processes.Length > 0 Then
                For Each proc As Process In processes
                    Try
                        ' Kill ends the process abruptly with no chance to save, and WaitForExit
                        ' blocks the UI thread until the process has really gone, so its file
                        ' handles are released before deletion is attempted.
                        proc.Kill()
                        proc.WaitForExit()
                    Catch ex As Exception
                        ' Failures such as access denied for another user's process are only
                        ' written to the console, so the form shows the user nothing and the loop
                        ' moves on to the next process.
                        Console.WriteLine("Error closing. Please close DordaFen before update or restart your computer. " & processName & ": " & ex.Message)
                    End Try
                Next
            Else
                ' This console message appears whenever a name has no running process, which is
                ' the normal case, and it does not stop the loop.
                Console.WriteLine("No " & processName & " process found running. Please close DordaFen before update or restart your computer")
            End If
        Next
    End Sub

    ''' <summary>
    ''' This handler does nothing until MouseDown has set drag. The form's new position is the
    ''' cursor position minus the stored offset. For example, a press at screen (500,300) with the
    ''' form at (450,280) stores 50 and 20, and moving the cursor to (600,400) places the form at
    ''' Left 550, Top 380.
    ''' </summary>
    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        'Main window functions
        If (drag = True) Then

            Me.Top = Cursor.Position.Y - mousey
            Me.Left = Cursor.Position.X - mousex

        End If
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        'Main window functions
        drag = True
        ' Screen coordinates from Cursor.Position are used instead of e.X and e.Y, so the offset
        ' stays correct wherever on the form Panel2 sits.
        mousex = Cursor.Position.X - Me.Left
        mousey = Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Panel2_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel2.MouseUp
        'Main window functions
        drag = False
        ' Refresh forces a repaint once the drag ends, which clears any drawing left behind while
        ' the window was moving.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Starts the update download. The label text picks the product, RadioButton1 picks the 64-bit
    ''' or 32-bit package for the first product, and AppName.dll beside this program picks the
    ''' folder that receives the zip. The download runs asynchronously, and
    ''' webclient_DownloadFileCompleted continues the work. If the dll is absent, PathTxt must name
    ''' a folder that already contains AppName.dll, or the user only gets a wrong-path message.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        If ApplicationNameLBL.Text = "DordaFen" Then
            ' Form1_Load checks RadioButton1 on a 64-bit operating system, so this branch is the
            ' 64-bit package unless the user changes the selection.
            If RadioButton1.Checked Then

                ' If True always holds, so this block always runs. It only adds a nesting level
                ' around the directory choice.
                If True Then
                    Dim exePath As String = My.Application.Info.DirectoryPath
                    Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
                    ' The same AppName.dll test appears in every method here. Each method must
                    ' make the same choice, because the completion handler and Timer2 look for the
                    ' zip in the folder chosen at this point.
                    If File.Exists(appNamePath) Then
                        Try
                            ' Both buttons are disabled so a second click cannot start a parallel
                            ' download or close the form halfway through. They are re-enabled only
                            ' in the completion handler's failure path, because on success the
                            ' application ends.
                            Button1.Enabled = False
                            Button2.Enabled = False
                            ' Timer2 starts polling the size of the growing zip file so Label1 can
                            ' show progress while the download runs.
                            Timer2.Enabled = True
                            Cursor = Cursors.WaitCursor
                            Label2.Visible = True
                            ' A reply from a public host serves as the connectivity test. A False
                            ' result shows the offline message, and errors from the ping itself
                            ' land in the Catch below.
                            If My.Computer.Network.Ping("www.google.com") Then

                                Dim SourceURI As String = "https://erp-downloads.example/updates/updfiles64/DordaFen_ERP.zip"
                                ' The zip is written into the same folder it will later be
                                ' extracted into, and the completion handler rebuilds this exact
                                ' path to find it.
                                Dim filepath As String = Path.Combine(exePath, "DordaFen_ERP.zip")
                                Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                                If Not System.IO.Directory.Exists(downloadDirectory) Then
                                    System.IO.Directory.CreateDirectory(downloadDirectory)
                                End If
                                Dim webclient As New System.Net.WebClient
                                webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                                AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                                ' DownloadFileAsync returns at once and does the transfer in the
                                ' background, so this click handler finishes while the file is
                                ' still arriving, and the outcome is reported only through
                                ' DownloadFileCompleted.
                                webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)

                            Else
                                MsgBox("Computer not connected to the internet.")
                            End If
                        Catch ex As Exception
                            MsgBox("An error occurred: " & ex.Message)
                        Finally
                            ' Because the download is asynchronous, this Finally restores the
                            ' default cursor almost immediately, not when the download ends.
                            Cursor = Cursors.Default
                        End Try
                    Else
                        ' This is the fallback when this program does not sit beside AppName.dll.
                        ' The chosen folder must itself contain AppName.dll, which serves as a
                        ' check that the user picked an installed directory.
                        Dim exePath3 As String = PathTxt.Text
                        Dim appNamePath3 As String = Path.Combine(exePath3, "AppName.dll")
                        If File.Exists(appNamePath3) Then
                            Try
                                Button1.Enabled = False
                                Button2.Enabled = False
                                Timer2.Enabled = True
                                Cursor = Cursors.WaitCursor
                                Label2.Visible = True
                                If My.Computer.Network.Ping("www.google.com") Then

                                    Dim SourceURI As String = "https://erp-downloads.example/updates/updfiles64/DordaFen_ERP.zip"
                                    Dim filepath As String = Path.Combine(exePath3, "DordaFen_ERP.zip")
                                    Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                                    If Not System.IO.Directory.Exists(downloadDirectory) Then
                                        System.IO.Directory.CreateDirectory(downloadDirectory)
                                    End If
                                    Dim webclient As New System.Net.WebClient
                                    webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                                    AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                                    webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)

                                Else
                                    MsgBox("Computer not connected to the internet.")
                                End If
                            Catch ex As Exception
                                MsgBox("An error occurred: " & ex.Message)
                            Finally
                                Cursor = Cursors.Default
                            End Try

                        Else

                            ' Nothing was started on this path, so the buttons and timer are left
                            ' exactly as they were and the user can browse again and retry.
                            MessageBox.Show("Wrong Path. Please select DordaFen Directory")

                        End If
                    End If
                End If

            Else

                ' With RadioButton1 unchecked, the 32-bit package is used. The flow is identical
                ' to the 64-bit branch; only the source address differs.
                If True Then
                    Dim exePath As String = My.Application.Info.DirectoryPath
                    Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
                    If File.Exists(appNamePath) Then
                        Try
                            Button1.Enabled = False
                            Button2.Enabled = False
                            Timer2.Enabled = True
                            Cursor = Cursors.WaitCursor
                            Label2.Visible = True
                            If My.Computer.Network.Ping("www.google.com") Then

                                Dim SourceURI As String = "https://erp-downloads.example/updates/updfiles32/DordaFen_ERP.zip"
                                Dim filepath As String = Path.Combine(exePath, "DordaFen_ERP.zip")
                                Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                                If Not System.IO.Directory.Exists(downloadDirectory) Then
                                    System.IO.Directory.CreateDirectory(downloadDirectory)
                                End If
                                Dim webclient As New System.Net.WebClient
                                webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                                AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                                webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)

                            Else
                                MsgBox("Computer not connected to the internet.")
                            End If
                        Catch ex As Exception
                            MsgBox("An error occurred: " & ex.Message)
                        Finally
                            Cursor = Cursors.Default
                        End Try
                    Else
                        Dim exePath3 As String = PathTxt.Text
                        Dim appNamePath3 As String = Path.Combine(exePath3, "AppName.dll")
                        If File.Exists(appNamePath3) Then
                            Try
                                Button1.Enabled = False
                                Button2.Enabled = False
                                Timer2.Enabled = True
                                Cursor = Cursors.WaitCursor
                                Label2.Visible = True
                                If My.Computer.Network.Ping("www.google.com") Then

                                    Dim SourceURI As String = "https://erp-downloads.example/updates/updfiles32/DordaFen_ERP.zip"
                                    Dim filepath As String = Path.Combine(exePath3, "DordaFen_ERP.zip")
                                    Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                                    If Not System.IO.Directory.Exists(downloadDirectory) Then
                                        System.IO.Directory.CreateDirectory(downloadDirectory)
                                    End If
                                    Dim webclient As New System.Net.WebClient
                                    webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                                    AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                                    webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)
                                Else
                                    MsgBox("Computer not connected to the internet.")
                                End If
                            Catch ex As Exception
                                MsgBox("An error occurred: " & ex.Message)
                            Finally
                                Cursor = Cursors.Default
                            End Try


                        Else
                            MessageBox.Show("Wrong Path. Please select DordaFen Directory")
                        End If

                    End If

                End If

            End If

        End If


        ' This is a separate If and not an ElseIf, but the label text cannot equal both values, so
        ' at most one product branch runs per click. This product has no 32-bit or 64-bit choice.
        If ApplicationNameLBL.Text = "SybeZo" Then

            If True Then
                Dim exePath As String = My.Application.Info.DirectoryPath
                Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
                If File.Exists(appNamePath) Then
                    Try
                        Button1.Enabled = False
                        Button2.Enabled = False
                        Timer2.Enabled = True
                        Cursor = Cursors.WaitCursor
                        Label2.Visible = True
                        If My.Computer.Network.Ping("www.google.com") Then

                            ' The SybeZo package goes to its own zip name. The completion handler
                            ' and Timer2 look for that name in the same folder chosen here.
                            Dim SourceURI As String = "https://cp-downloads.example/updates/SybeZo.zip"
                            Dim filepath As String = Path.Combine(exePath, "SybeZo.zip")
                            Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                            If Not System.IO.Directory.Exists(downloadDirectory) Then
                                System.IO.Directory.CreateDirectory(downloadDirectory)
                            End If
                            Dim webclient As New System.Net.WebClient
                            webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                            AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                            webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)

                        Else
                            MsgBox("Computer not connected to the internet.")
                        End If
                    Catch ex As Exception
                        MsgBox("An error occurred: " & ex.Message)
                    Finally
                        Cursor = Cursors.Default
                    End Try
                Else
                    Dim exePath3 As String = PathTxt.Text
                    Dim appNamePath3 As String = Path.Combine(exePath3, "AppName.dll")
                    If File.Exists(appNamePath3) Then
                        Try
                            Button1.Enabled = False
                            Button2.Enabled = False
                            Timer2.Enabled = True
                            Cursor = Cursors.WaitCursor
                            Label2.Visible = True
                            If My.Computer.Network.Ping("www.google.com") Then

                                Dim SourceURI As String = "https://cp-downloads.example/updates/SybeZo.zip"
                                Dim filepath As String = Path.Combine(exePath3, "SybeZo.zip")
                                Dim downloadDirectory As String = Path.GetDirectoryName(filepath)
                                If Not System.IO.Directory.Exists(downloadDirectory) Then
                                    System.IO.Directory.CreateDirectory(downloadDirectory)
                                End If
                                Dim webclient As New System.Net.WebClient
                                webclient.Headers(System.Net.HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                                AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
                                webclient.DownloadFileAsync(New System.Uri(SourceURI), filepath)

                            Else
                                MsgBox("Computer not connected to the internet.")
                            End If
                        Catch ex As Exception
                            MsgBox("An error occurred: " & ex.Message)
                        Finally
                            Cursor = Cursors.Default
                        End Try

                    Else
                        ' As in the other product's branch, nothing is started, so the user can
                        ' pick another folder and click again.
                        MessageBox.Show("Wrong Path. Please select SybeZo Directory")
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Receives the end of every download started by Button2. WebClient raises this event through
    ''' the synchronization context captured when the download began, so it runs on the UI thread
    ''' and can touch controls directly. For each product it removes the old executables, extracts
    ''' the zip over the install folder, recreates missing shortcuts and then ends the application.
    ''' </summary>
    Private Sub webclient_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)

        ' A cancelled or failed download returns the form to its idle state: timer stopped,
        ' progress label hidden, buttons enabled, so the user can retry. Any partial zip left on
        ' disk is not removed here.
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            Timer2.Enabled = False
            Label2.Visible = False
            Button1.Enabled = True
            Button2.Enabled = True
            ' When the download was cancelled without an error, e.Error is Nothing, so the If
            ' picks an empty string instead of reading Message from Nothing.
            MessageBox.Show("Download failed. Please try again. " & If(e.Error Is Nothing, "", e.Error.Message))
            Return
        End If

        ' The folder test must match the one Button2 used. Otherwise the zip would be looked for
        ' in a folder where it was never downloaded.
        If ApplicationNameLBL.Text = "DordaFen" Then

            Dim exePath As String = My.Application.Info.DirectoryPath
            Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
            If File.Exists(appNamePath) Then
                ' The timer is stopped before the files are touched, so Label1 is not updated
                ' again during extraction.
                Timer2.Enabled = False
                Dim programFilesPath As String = My.Application.Info.DirectoryPath
                ' Only the two executables are deleted beforehand. Any other file already present
                ' that the archive also contains makes ExtractToDirectory fail, because that
                ' method does not overwrite existing files.
                Dim filesToDelete As String() = {"DordaFen_ERP.exe", "DordaFen_POS.exe"}
                For Each fileName As String In filesToDelete
                    Dim filePath As String = Path.Combine(programFilesPath, fileName)

                    If File.Exists(filePath) Then
                        Try
                            ' A failed delete, for example a file still locked by a process that
                            ' survived CloseDordaFenProcesses, is only logged. Extraction is still
                            ' attempted and then fails when it meets the existing file.
                            File.Delete(filePath)
                        Catch ex As Exception
                            Console.WriteLine("Error Updating " & fileName & ": " & ex.Message)
                        End Try
                    End If
                Next


                Dim downloadDirectory As String = My.Application.Info.DirectoryPath
                Dim zipFilePath As String = downloadDirectory & "\DordaFen_ERP.zip" ' Path to the downloaded ZIP file
                Dim destinationPath As String = downloadDirectory ' Unzip to the same directory

                ' This call sits outside any Try. An exception here, such as an existing file or a
                ' corrupt archive, escapes the event handler, so the success message, the
                ' shortcuts and End are never reached.
                ZipFile.ExtractToDirectory(zipFilePath, destinationPath)


                ' Shortcuts are made only after extraction, although the .lnk files do not need
                ' the executables to exist. Both methods repeat the AppName.dll test themselves
                ' and so point at the same folder used here.
                CreateDesktopShortcutPOS()
                CreateDesktopShortcutERP()

                ' After this message the End statement below stops the whole process at once,
                ' without further Form events, so nothing later in this handler runs.
                MessageBox.Show("Successfully Updated. Please open DordaFen")

                'Update window functions
                Cursor = Cursors.Default

                End

            Else

                ' This is the PathTxt variant of the same steps. The zip location and extraction
                ' target both come from the user's folder, matching the path Button2 downloaded
                ' into.
                Timer2.Enabled = False
                Dim programFilesPath As String = PathTxt.Text
                Dim filesToDelete As String() = {"DordaFen_ERP.exe", "DordaFen_POS.exe"}
                For Each fileName As String In filesToDelete
                    Dim filePath As String = Path.Combine(programFilesPath, fileName)

                    If File.Exists(filePath) Then
                        Try
                            File.Delete(filePath)
                        Catch ex As Exception
                            Console.WriteLine("Error Updating " & fileName & ": " & ex.Message)
                        End Try
                    End If
                Next


                Dim downloadDirectory As String = PathTxt.Text
                Dim zipFilePath As String = downloadDirectory & "\DordaFen_ERP.zip" ' Path to the downloaded ZIP file
                Dim destinationPath As String = downloadDirectory ' Unzip to the same directory

                ZipFile.ExtractToDirectory(zipFilePath, destinationPath)


                CreateDesktopShortcutPOS()
                CreateDesktopShortcutERP()

                MessageBox.Show("Successfully Updated. Please open DordaFen")

                'Update window functions
                Cursor = Cursors.Default

                End

            End If


        End If

        ' This branch is reached only when the label holds the second product name, because the
        ' first product's branch always finishes with End or an exception.
        If ApplicationNameLBL.Text = "SybeZo" Then

            Dim exePath As String = My.Application.Info.DirectoryPath
            Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
            If File.Exists(appNamePath) Then
                Timer2.Enabled = False
                Dim programFilesPath As String = My.Application.Info.DirectoryPath
                ' Only one executable is removed before extraction. The same no-overwrite rule of
                ' ExtractToDirectory applies to every other file in the archive.
                Dim filesToDelete As String() = {"SybeZo.exe"}
                For Each fileName As String In filesToDelete
                    Dim filePath As String = Path.Combine(programFilesPath, fileName)

                    If File.Exists(filePath) Then
                        Try
                            File.Delete(filePath)
                        Catch ex As Exception
                            Console.WriteLine("Error Updating " & fileName & ": " & ex.Message)
                        End Try
                    End If
                Next


                Dim downloadDirectory As String = My.Application.Info.DirectoryPath
                Dim zipFilePath As String = downloadDirectory & "\SybeZo.zip" ' Path to the downloaded ZIP file
                Dim destinationPath As String = downloadDirectory ' Unzip to the same directory

                ZipFile.ExtractToDirectory(zipFilePath, destinationPath)


                ' Only the SybeZo shortcut is created for this product. The POS and ERP shortcut
                ' methods are not called.
                CreateDesktopShortcutCP()

                MessageBox.Show("Successfully Updated. Please open SybeZo")

                'Update window functions
                Cursor = Cursors.Default

                End

            Else

                ' This is the user-folder variant, with PathTxt used both for deletion and as the
                ' extraction target.
                Timer2.Enabled = False
                Dim programFilesPath As String = PathTxt.Text
                Dim filesToDelete As String() = {"SybeZo.exe"}
                For Each fileName As String In filesToDelete
                    Dim filePath As String = Path.Combine(programFilesPath, fileName)

                    If File.Exists(filePath) Then
                        Try
                            File.Delete(filePath)
                        Catch ex As Exception
                            Console.WriteLine("Error Updating " & fileName & ": " & ex.Message)
                        End Try
                    End If
                Next


                Dim downloadDirectory As String = PathTxt.Text
                Dim zipFilePath As String = downloadDirectory & "\SybeZo.zip" ' Path to the downloaded ZIP file
                Dim destinationPath As String = downloadDirectory ' Unzip to the same directory

                ZipFile.ExtractToDirectory(zipFilePath, destinationPath)


                CreateDesktopShortcutCP()

                MessageBox.Show("Successfully Updated. Please open SybeZo")

                'Update window functions
                Cursor = Cursors.Default

                End

            End If


        End If

    End Sub

    ''' <summary>
    ''' Prepares the form before it is shown. It sets a default install folder from the product
    ''' label, force-closes any running instances, shows Panel1 only when AppName.dll is absent, and
    ''' preselects the package width from the operating system.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If ApplicationNameLBL.Text = "DordaFen" Then
            ' These defaults are only used when AppName.dll is not beside this program. The user
            ' can replace them with the Browse button or by editing PathTxt.
            PathTxt.Text = "C:\DordaFen_ERP"
        ElseIf ApplicationNameLBL.Text = "SybeZo" Then
            PathTxt.Text = "C:\SybeZo"
        End If

        ' Running this at load means every listed process is killed as soon as the updater opens,
        ' before the user confirms anything.
        CloseDordaFenProcesses()


        Dim exePath As String = My.Application.Info.DirectoryPath
        Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
        ' Panel1 is shown only in the case where every other method falls back to PathTxt, so it
        ' is hidden whenever this program's own directory is used.
        If File.Exists(appNamePath) Then
            Panel1.Visible = False
        Else
            Panel1.Visible = True
        End If


        ' Environment.Is64BitOperatingSystem reports the OS, not this process. A 32-bit build
        ' running on 64-bit Windows still gets RadioButton1.
        If Environment.Is64BitOperatingSystem Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Runs while Timer2 is enabled, from Button2 until the completion handler. It reads the
    ''' current length of the partly written zip in the same folder Button2 chose, so Label1 shows
    ''' how many bytes have arrived so far.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        If ApplicationNameLBL.Text = "DordaFen" Then
            Dim exePath As String = My.Application.Info.DirectoryPath
            Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
            If File.Exists(appNamePath) Then
                Dim programFilesPath As String = My.Application.Info.DirectoryPath
                ' The path is built by concatenation with a backslash instead of Path.Combine. A
                ' PathTxt value that already ends in a backslash yields a doubled separator, which
                ' Windows normally accepts.
                Dim fileName As String = programFilesPath & "\DordaFen_ERP.zip"
                ' GetFileInfo does not throw for a file that is not there yet, and the Exists
                ' check below lets the early ticks before the file appears do nothing.
                Dim fileinfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileName)
                If fileinfo.Exists Then
                    ' The right-hand figure is fixed text and is not read from the download. For
                    ' example, 12500000 bytes received shows as "12500000    Of   40000000", and
                    ' the left number can grow past the right one.
                    Label1.Text = fileinfo.Length & "    Of   " & "40000000"
                End If
            Else
                Dim programFilesPath As String = PathTxt.Text
                Dim fileName As String = programFilesPath & "\DordaFen_ERP.zip"
                Dim fileinfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileName)
                If fileinfo.Exists Then
                    Label1.Text = fileinfo.Length & "    Of   " & "40000000"
                End If

            End If

        End If

        If ApplicationNameLBL.Text = "SybeZo" Then

            Dim exePath As String = My.Application.Info.DirectoryPath
            Dim appNamePath As String = Path.Combine(exePath, "AppName.dll")
            If File.Exists(appNamePath) Then
                Dim programFilesPath As String = My.Application.Info.DirectoryPath
                Dim fileName As String = programFilesPath & "\SybeZo.zip"
                Dim fileinfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileName)
                If fileinfo.Exists Then
                    ' Same progress display for the second product, with its own fixed right-hand
                    ' figure.
                    Label1.Text = fileinfo.Length & "    Of   " & "30000000"
                End If
            Else
                Dim programFilesPath As String = PathTxt.Text
                Dim fileName As String = programFilesPath & "\SybeZo.zip"
                Dim fileinfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileName)
                If fileinfo.Exists Then
                    Label1.Text = fileinfo.Length & "    Of   " & "30000000"
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Close is available only while Button2 has not disabled it. It does not cancel a download,
    ''' and it is disabled while a download runs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Lets the user choose the install folder that PathTxt supplies to every method whenever
    ''' AppName.dll is not beside this program.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using folderBrowserDialog As New FolderBrowserDialog()
            ' Set the dialog to allow only directory selection
            folderBrowserDialog.Description = "Select Folder"
            ' The new-folder button lets a user create the target directory here. Button2 still
            ' rejects any folder that lacks AppName.dll, and cancelling the dialog leaves PathTxt
            ' unchanged.
            folderBrowserDialog.ShowNewFolderButton = True

            ' Show the dialog and check if the user clicked OK
            If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
                ' Set the selected path to the textbox
                PathTxt.Text = folderBrowserDialog.SelectedPath
            End If
        End Using
    End Sub
End Class
