Namespace DORDERIX
Partial Class FileManagerForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly _tabs As New TabControl()
    Private ReadOnly _renameGrid As New DataGridView()
    Private ReadOnly _replaceGrid As New DataGridView()
    Private ReadOnly _propertyGrid As New DataGridView()
    Private ReadOnly _packGrid As New DataGridView()
    Private ReadOnly _logBox As New TextBox()
    Private ReadOnly _saveAssemblyAfterRename As New CheckBox()
    Private ReadOnly _syncDrawingProperties As New CheckBox()
    Private ReadOnly _packFolderText As New TextBox()
    Private ReadOnly _packIncludeDrawings As New CheckBox()
    Private ReadOnly _packSaveCopiedAssemblies As New CheckBox()
End Class
End Namespace
