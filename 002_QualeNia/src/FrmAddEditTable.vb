Imports Krypton.Toolkit
Imports ListViewEx
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports QualeNia.Ixdato.DatabaseDesigner.Interfaces
Imports QualeNia.Ixdato.DatabaseDesigner.Repositories

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmAddEditTable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before anything reads a control field. Until then every
    ''' WithEvents field below is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Le Framework Windows Form a besoin de cette procédure pour le Concepteur Windows Form.
    'Vous pouvez la modifier à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block makes the base class dispose the window handle and child controls
            ' even if disposing the container throws.
            If disposing AndAlso components IsNot Nothing Then
                ' This only runs when disposing is True. On the finalizer path the contained
                ' components may already be finalized, so they are left alone. components is
                ' Nothing when the designer created nothing that needs a container.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents ToolStripLabel9 As ToolStripLabel
    Friend WithEvents CbCharSet As ToolStripComboBox
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents EntitiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EntityUsedPagesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ParentMenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChildMenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents SecurityProfileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SecurityRulesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents GenericLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents TxtTableName As ToolStripTextBox
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents CbTableType As ToolStripComboBox
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents ToolStripLabel10 As ToolStripLabel
    Friend WithEvents CbCollation As ToolStripComboBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents TsbToggleIndexes As ToolStripButton
    Friend WithEvents WindowHeaderDarkMode1 As WindowHeaderDarkMode
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents TsbResizeColumnsStandardInsert As ToolStripButton

    Private _isEditMode As Boolean
    Private _originalTable As DbTable
    Private _workingTable As DbTable


#Region "Inline Cell Editing"
    ''' <summary>
    ''' -1 means no cell is being edited, because valid ListView item indexes start at 0. Reset it
    ''' to -1 when an edit ends so a later event does not act on a row that is no longer being
    ''' edited.
    ''' </summary>
    Dim CurrentEditingRow As Integer = -1 ' Suivi de la cellule en cours d'édition

    Dim IgnoreNextMouseDown As Boolean = False
#End Region

End Class
