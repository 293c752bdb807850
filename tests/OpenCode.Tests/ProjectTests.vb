''' <summary>
''' Checks project files through the main form: a new project is made from the template and stamped
''' with its creation time, a copy lands in another file while copying onto the open project itself
''' is refused, a plain text file is rejected as not a project, and the help file sits beside the
''' program.
''' </summary>
Public Class ProjectTests

    <Fact>
    Public Sub NewProjectOpensWithItsCreationDate()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            Dim newPath As String = Path.Combine(p.Folder, "Study.opcx")
            ' NewProject copies the template from the program's folder, which here is the test host's.
            Dim template As String = Path.Combine(Application.StartupPath, "OpenCode.tpl")
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpenCode.tpl"), template, True)
            Try
                CallPrivate(form, "NewProject", newPath)
            Finally
                File.Delete(template)
            End Try
            Assert.Equal("OpenCode - Project Study", form.Text)
            Dim major, minor As Integer
            Dim created As Date
            DB.GetProjectVersion(newPath, major, minor, created)
            ' The creation time must fall within the minute before now.
            Assert.InRange(Now - created, TimeSpan.Zero, TimeSpan.FromMinutes(1))
        End Using
    End Sub

    <Fact>
    Public Sub CopyProjectCopiesToAnotherFileButNotOntoItself()
        Using p As New TestProject()
            Dim form As OpenCodeForm = NewMainForm()
            ImportDocument(p.ProjectPath, "One", "a")
            CallPrivate(form, "OpenProject", p.ProjectPath)
            Dim copy As String = Path.Combine(p.Folder, "Copy.opcx")
            CallPrivate(form, "CopyCurrentProject", copy)
            Assert.Equal("a", CStr(LoadLines(copy, DB.GetDocumentIdByName(copy, "One")).Rows(0)("Text")))

            ' The IOException arrives as the inner exception of what the private call throws; the
            ' file must still hold its document afterwards.
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() CallPrivate(form, "CopyCurrentProject", p.ProjectPath))
            Assert.IsType(Of IOException)(ex.InnerException)
            Assert.Equal("a", CStr(LoadLines(p.ProjectPath, DB.GetDocumentIdByName(p.ProjectPath, "One")).Rows(0)("Text")))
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
        End Using
    End Sub

    <Fact>
    Public Sub TheHelpFileStandsBesideTheProgramAndHoldsItsPage()
        Dim help As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpenCode.chm")
        ' ASCII decoding turns every byte into one character, so the CHM signature "ITSF" at the
        ' start and the page path in its directory can be matched as text.
        Dim content As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(help))
        Assert.StartsWith("ITSF", content)
        Assert.Contains("/OpenCode.html", content)
    End Sub

End Class
