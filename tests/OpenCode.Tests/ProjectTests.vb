Public Class ProjectTests

    <Fact>
    Public Sub NewProjectReadsBackItsCreationDate()
        Using p As New TestProject()
            Dim created As Date = #2024-03-05 14:30:00#
            DB.SetProjectCreationDate(p.ProjectPath, created)
            Dim major, minor As Integer
            Dim readBack As Date
            DB.GetProjectVersion(p.ProjectPath, major, minor, readBack)
            Assert.Equal(created, readBack)
        End Using
    End Sub

    <Fact>
    Public Sub FileThatIsNotAProjectFails()
        Using p As New TestProject()
            Dim textFile As String = Path.Combine(p.Folder, "notes.opcx")
            File.WriteAllText(textFile, "just some text")
            Dim major, minor As Integer
            Dim created As Date
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() DB.GetProjectVersion(textFile, major, minor, created))
            Assert.Equal("Not an OpenCode file.", ex.Message)
            Dim missing As String = Path.Combine(p.Folder, "missing.opcx")
            ex = Assert.ThrowsAny(Of Exception)(Sub() DB.GetProjectVersion(missing, major, minor, created))
            Assert.Equal("Not an OpenCode file.", ex.Message)
            Assert.False(File.Exists(missing))
        End Using
    End Sub

End Class
