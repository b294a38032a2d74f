' Runs Updator through whole updates: Publish puts zip packages in the update server's folder,
' NewApplication fills a folder as the application, and each test clicks Updator's controls, then
' checks files and shortcuts. All tests share the served folder, so each publishes the packages it
' relies on, overwriting earlier ones.
Imports System.Diagnostics
Imports System.IO
Imports System.IO.Compression
Imports System.Linq
Imports System.Reflection
Imports Xunit

' Runs against stubs/update-server, started on UPDATE_SERVER_FOLDER (see README.md).
Public Class UpdateTests

    ''' <summary>
    ''' Root folder the update server serves; if the variable is unset, Path.Combine in Publish
    ''' throws.
    ''' </summary>
    Private Shared ReadOnly Served As String = Environment.GetEnvironmentVariable("UPDATE_SERVER_FOLDER")

    ' Puts a package on the update server holding DordaFen_ERP.exe and DordaFen_POS.exe with the given contents.
    Private Shared Sub Publish(bits As String, erp As String, pos As String)
        ' For bits "32" this is updates/updfiles32/DordaFen_ERP.zip under the served folder.
        Dim zip = Path.Combine(Served, "updates", "updfiles" & bits, "DordaFen_ERP.zip")
        Directory.CreateDirectory(Path.GetDirectoryName(zip))
        ' Create mode won't open an existing file, so an older package is removed first;
        ' File.Delete ignores a missing one.
        File.Delete(zip)
        Using archive = ZipFile.Open(zip, ZipArchiveMode.Create)
            For Each entry In {("DordaFen_ERP.exe", erp), ("DordaFen_POS.exe", pos)}
                Using writer As New StreamWriter(archive.CreateEntry(entry.Item1).Open())
                    writer.Write(entry.Item2)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' AppName.dll and an old DordaFen_ERP.exe make the folder look like the application; the
    ''' updater folder in WrongPathIsToldAndNothingChanges lacks them and is left unchanged.
    ''' </summary>
    Private Shared Function NewApplication(folder As String) As String
        File.WriteAllText(Path.Combine(folder, "AppName.dll"), "app")
        File.WriteAllText(Path.Combine(folder, "DordaFen_ERP.exe"), "old ERP")
        Return folder
    End Function

    Private Shared Sub AssertUpdated(run As UpdatorRun, app As String, erp As String, pos As String)
        Assert.Equal(erp, File.ReadAllText(Path.Combine(app, "DordaFen_ERP.exe")))
        Assert.Equal(pos, File.ReadAllText(Path.Combine(app, "DordaFen_POS.exe")))
        For Each name In {"DordaFen_ERP", "DordaFen_POS"}
            ' Shortcuts are read as text lines, so their TargetPath line must name the executable
            ' inside app.
            Assert.Contains("TargetPath=" & Path.Combine(app, name & ".exe"),
                            File.ReadAllLines(Path.Combine(run.Desktop, name & ".lnk")))
        Next
    End Sub

    <Fact>
    Public Sub UpdateBesideTheApplicationReplacesItsExecutablesAndEnds()
        ' Only the 64-bit package exists and no bitness is clicked, so this also checks the
        ' default choice.
        Publish("64", "ERP 64", "POS 64")
        Using run As New UpdatorRun()
            Dim app = NewApplication(run.Folder("app"))
            run.Start(app)
            run.Click("Update")
            run.AnswerUntilExit()

            AssertUpdated(run, app, "ERP 64", "POS 64")
        End Using
    End Sub

    <Fact>
    Public Sub ThirtyTwoBitChosenTakesThe32BitPackage()
        Publish("64", "ERP 64", "POS 64")
        ' The two packages carry different contents, so the assertion shows which one was fetched.
        Publish("32", "ERP 32", "POS 32")
        Using run As New UpdatorRun()
            Dim app = NewApplication(run.Folder("app"))
            run.Start(app)
            run.Click("32 Bit")
            run.Click("Update")
            run.AnswerUntilExit()

            AssertUpdated(run, app, "ERP 32", "POS 32")
        End Using
    End Sub

    <Fact>
    Public Sub DirectoryPickedWithTheFolderDialogIsUpdated()
        Publish("64", "ERP 64", "POS 64")
        Using run As New UpdatorRun()
            ' The application is the only folder on the Desktop, which the dialog lists last,
            ' while Updator itself runs from a separate folder.
            Dim app = NewApplication(run.Folder(Path.Combine("Desktop", "DordaFen")))
            run.Start(run.Folder("updater"))
            run.Click("...")
            ' Mono's dialog lists Desktop, Personal, My Computer, My Network, then the Desktop's folders:
            ' a click into the tree below the dialog's caption, then End picks the last one.
            run.Click("Select Folder", 150, 150)
            UpdatorRun.Xdotool("key End")
            run.Click("OK")
            run.Click("Update")
            run.AnswerUntilExit()

            AssertUpdated(run, app, "ERP 64", "POS 64")
        End Using
    End Sub

    <Fact>
    Public Sub FailedDownloadKeepsTheApplicationAndUpdateCanBeTriedAgain()
        Publish("64", "ERP 64", "POS 64")
        Using run As New UpdatorRun()
            Dim app = NewApplication(run.Folder("app"))
            run.Start(app)
            ' The update server is unreachable while Update is pressed, then comes back.
            Process.GetProcessById(CInt(File.ReadAllText("/var/lib/updator-update-server/pid"))).Kill()
            Try
                run.Click("Update")
                run.Click("OK")
                Assert.False(run.HasExited)
                Assert.Equal("old ERP", File.ReadAllText(Path.Combine(app, "DordaFen_ERP.exe")))
            Finally
                ' The server's start script comes from the assembly's UpdateServerStart metadata
                ' and runs with bash on the served folder, inside Finally so later tests still
                ' find the server.
                Dim start = GetType(UpdateTests).Assembly.GetCustomAttributes(Of AssemblyMetadataAttribute)().
                    Single(Function(a) a.Key = "UpdateServerStart").Value
                Process.Start("bash", start & " " & Served).WaitForExit()
            End Try
            run.Click("Update")
            run.AnswerUntilExit()

            AssertUpdated(run, app, "ERP 64", "POS 64")
        End Using
    End Sub

    <Fact>
    Public Sub WrongPathIsToldAndNothingChanges()
        Publish("64", "ERP 64", "POS 64")
        Using run As New UpdatorRun()
            Dim updater = run.Folder("updater")
            run.Start(updater)
            Dim before = Directory.GetFiles(updater)
            run.Click("Update")
            ' Waits for the message, then two more seconds so a late change to the files would
            ' still be seen.
            run.WaitForWindow("OK")
            Threading.Thread.Sleep(2000)

            Assert.False(run.HasExited)
            Assert.Equal(before, Directory.GetFiles(updater))
            Assert.Empty(Directory.GetFiles(run.Desktop))
        End Using
    End Sub

End Class
