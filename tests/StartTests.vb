' Checks that starting Updator ends an already running DordaFen_POS process, and that clicking X
' then ends Updator once its message boxes are answered.
Imports System.Diagnostics
Imports System.IO
Imports Xunit

' The runs share one X display and one update server: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub StartClosesRunningDordaFenAndXEndsTheProgram()
        Using run As New UpdatorRun()
            Dim pos = Path.Combine(run.Folder("running"), "DordaFen_POS")
            ' A copy of sleep runs under the name DordaFen_POS and lasts 300 seconds unless it is
            ' killed.
            File.Copy("/bin/sleep", pos)
            Using running = Process.Start(pos, "300")
                run.Start(run.Folder("app"))

                Assert.True(running.WaitForExit(10000), "DordaFen_POS was not closed at start")
                Assert.NotNull(UpdatorRun.FindWindow("DordaFen Updatoer"))
                run.Click("X")
                run.AnswerUntilExit()
            End Using
        End Using
    End Sub

End Class
