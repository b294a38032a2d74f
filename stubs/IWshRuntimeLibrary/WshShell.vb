' Stand-in for Windows Script Host's COM library IWshRuntimeLibrary, which can't be had off Windows.
' It holds only the members that Updator calls: a shortcut is saved as a text file of the values that were set.
Imports System.IO

Namespace IWshRuntimeLibrary

    Public Class WshShell

        Public Function CreateShortcut(pathLink As String) As Object
            Return New WshShortcut(pathLink)
        End Function

    End Class

    Public Class WshShortcut

        Private ReadOnly fullName As String

        Public Property TargetPath As String
        Public Property WorkingDirectory As String
        Public Property WindowStyle As Integer
        Public Property Description As String
        Public Property IconLocation As String

        Friend Sub New(pathLink As String)
            fullName = pathLink
        End Sub

        Public Sub Save()
            File.WriteAllLines(fullName, {
                "TargetPath=" & TargetPath,
                "WorkingDirectory=" & WorkingDirectory,
                "WindowStyle=" & WindowStyle,
                "Description=" & Description,
                "IconLocation=" & IconLocation})
        End Sub

    End Class

End Namespace
