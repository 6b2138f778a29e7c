' Declares the controls, shared layout values, state fields and events of a Windows Forms window,
' plus its Dispose override. The WithEvents fields hold menu items, separators, toolbar buttons
' and a search text box. Three events let other code react to an item update and to the start and
' end of saving. Disposal hands the component container to the base form's cleanup.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles clauses bind to whatever instance each field
    ''' currently holds, so assigning a new control moves those handlers to it.
    ''' </summary>
    Friend WithEvents mnuNOTE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuURL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPHOTO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLOGO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCUSTOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteSingle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNICKNAME As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButtonSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuGoTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGoToFirst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToPrev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToLast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEraseEmptyEntries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteDuplicatesUIDs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteExactDuplicates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMergeTelephoneNumbers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuApplyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMergeBirthdate As System.Windows.Forms.ToolStripMenuItem

  ''' <summary>
  ''' These Public Shared values belong to the class, not to one form, so a change made through any
  ''' form or any other code affects every instance.
  ''' </summary>
  Public Shared ClientTop As Long = 10
  Public Shared ClientStep As Long = 30
  Public Shared ClientStepSmall As Long = 10
  Public Shared ClientLeft As Long = 130

  ''' <summary>
  ''' A single five-color array shared by all instances; the last entry is built from RGB 105, 175,
  ''' 255.
  ''' </summary>
  Private Shared _colorPalette() As Color = {Color.Blue, Color.Green, Color.Goldenrod, Color.Magenta, Color.FromArgb(105, 175, 255)}

  Private _isInitialized As Boolean
  ''' <summary>
  ''' Public field, so code outside the form can read or replace the stream at any time.
  ''' </summary>
  Public vCardStream As vCardDAL.vCardStream

  Private _isDirty As Boolean
  ''' <summary>
  ''' Raising an event with no subscribers does nothing, so the form works even when no handler is
  ''' attached.
  ''' </summary>
  Public Event UpdateItem As UpdateItemEventHandler
  Public Event StartSaving As StartSavingEventHandler
  Public Event EndSaving As EndSavingEventHandler
  Public Delegate Sub UpdateItemEventHandler(ByVal item As vCardDAL.vCardStream)
  Public Delegate Sub StartSavingEventHandler()
  Public Delegate Sub EndSavingEventHandler()

  ''' <summary>
  ''' These integers start at 0 and _normalColor starts as Color.Empty until assigned.
  ''' </summary>
  Private _entryItemIndex As Integer
  Private _printCardIndex As Integer
  Private _currentIndex As Integer
  Private _normalColor As Color

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' The check skips the container when it was never created and when Dispose runs with
            ' disposing set to False.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
