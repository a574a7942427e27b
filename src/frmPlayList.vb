' Declares the designer-managed part of the play-list form. Its Dispose override releases the
' designer's component container before disposing the base form. It also declares the toolbar and
' menu controls and the public and private state fields that the rest of the class works with.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed if releasing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, when disposing is True,
            ' and only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach event handlers to these toolbar and menu
    ''' items.
    ''' </summary>
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiPlayingFileListCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileListPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsddbSort As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiSortFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSortNicoId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSortUpdateDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayListShufful As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileSortByUpdateDate As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Shared, so the class holds a single form reference that is the same for every caller.
    ''' </summary>
    Public Shared _instance As frmPlayList

    Public selectedPlayList As clsPlayList
    Public addListViewItem As ListViewItem
    Public bookmarkToFavFilePath As String
    Public bookmarkToHistoryFilePath As String

    Private playingMovieFile As String

    Private bNoBeep As Boolean
    Private bHit As Boolean

    Private bDoubleClickCancel As Boolean

End Class
