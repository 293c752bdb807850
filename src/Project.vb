''' <summary>
''' Tracks one open project file: its path, the document table read from it through DB, and a single
''' current Document. Open sets the path before GetDocuments uses it, then replaces the current
''' document with an empty one and marks the project open.
''' </summary>
Public Class Project

    Public Property MeaningUnitHeader As String = "Text 2"
    Public Property CategoryHeader As String = "Synthesis 1"
    Public Property CoreCategoryHeader As String = "Synthesis 2"
    Public Property IsOpen As Boolean = False

    Private _projectPath As String = ""


    ReadOnly Property ProjectPath() As String
        Get
            Return _projectPath
        End Get
    End Property

    ReadOnly Property ProjectName() As String
        Get
            Return System.IO.Path.GetFileNameWithoutExtension(_projectPath)
        End Get
    End Property

    Private _documents As DataSet

    ''' <summary>
    ''' Throws NullReferenceException until Open or GetDocuments has set _documents.
    ''' </summary>
    ReadOnly Property Documents() As DataTable
        Get
            Return _documents.Tables(0)
        End Get
    End Property

    Private _currentDocument As Document
    ReadOnly Property CurrentDocument() As Document
        Get
            Return _currentDocument
        End Get
    End Property

    Property UseMeaningUnitContinuationsString As Boolean = True
    Property MeaningUnitContinuationsString As String = "|"

    Sub Open(ByVal ProjectPath As String)
        _projectPath = ProjectPath
        GetDocuments()
        SetCurrentDocumentToNoDoc()
        IsOpen = True
    End Sub

    Sub GetDocuments()
        _documents = DB.GetDocuments(ProjectPath)
    End Sub

    ''' <summary>
    ''' Each call builds a new Document bound to this project and replaces the previous one.
    ''' </summary>
    Sub SetCurrentDocument(ByVal DocumentId As Integer, ByVal DocumentName As String)
        _currentDocument = New Document(Me)
        _currentDocument.LoadDocument(DocumentId, DocumentName)
    End Sub

    Sub SetCurrentDocumentToNoDoc()
        _currentDocument = New Document(Me)
        _currentDocument.LoadEmptyDocument()
    End Sub

End Class
