' Stand-in for Windows' Shell.Application COM object, which Mono has not: only NameSpace, Items and CopyHere,
' as Form27 calls them to unpack a zip file into a folder.
<ProgId("Shell.Application")>
Public Class ShellApplication
    Public Function [NameSpace](folder As String) As ShellFolder
        Return New ShellFolder(folder)
    End Function
End Class

Public Class ShellFolder
    Private ReadOnly folderPath As String

    Public Sub New(folder As String)
        folderPath = folder
    End Sub

    ' The items of a zip file's folder: the zip file itself, which CopyHere unpacks.
    Public ReadOnly Property Items As String
        Get
            Return folderPath
        End Get
    End Property

    ' Unpacks every entry of the zip file into this folder, overwriting what is there.
    Public Sub CopyHere(zipItems As String, options As Integer)
        Using zip = ZipFile.OpenRead(zipItems)
            For Each entry In zip.Entries
                Dim target = Path.Combine(folderPath, entry.FullName)
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                If entry.Name <> "" Then entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub
End Class
