' Holds the form's disposal logic, two string constants, per-form state such as the current
' document table and project path, and a CodeChange event; the constructor builds the designer
' controls.
Imports System.Data.SqlServerCe

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization, while the
        ' base form is disposed in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

    Private Const SELECTDOCSTRING As String = "---Select document---"
    ''' <summary>
    ''' Starts with a backslash, so it can be appended directly to a folder path.
    ''' </summary>
    Private Const OPENCODEFOLDER As String = "\OpenCode 4 Projects"

    Private CurrentDocument As DataTable
    Private ProjectPath As String = ""

    Private WithEvents DocumentDGV As New DocumentDGV
    Private Selection As New Selection
    Private DocumentInfoForm As DocumentInfoForm
    Private CodeListForm As CodeListForm
    Private PrintDocumentDialog As PrintDocumentDialog
    Private PrintColumns As New PrintColumns
    Private storedPageSettings As Printing.PageSettings

    Public Event CodeChange As CodeChangeEventHandler

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any code that uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
