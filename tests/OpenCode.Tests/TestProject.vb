' WinForms and Mono's printer list are not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A project file made from the built template the way NewProject makes it, in a folder of its own
''' that is removed again.
''' </summary>
Public Class TestProject
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "OpenCodeTests", Guid.NewGuid().ToString())
    Public ReadOnly ProjectPath As String

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ProjectPath = Path.Combine(Folder, "Test.opcx")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpenCode.tpl"), ProjectPath, False)
        DB.SetProjectCreationDate(ProjectPath, Now())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
