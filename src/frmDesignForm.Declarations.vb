' Holds the constructor, disposal and field declarations of a design form. The fields are two
' custom tool strips with their buttons, plus state for control numbering, cut versus copy, a
' string-keyed control dictionary and several flags. The constructor builds the designer controls
' first, then runs Initialize, and then creates mdFormInfo with two keys set to empty strings.
Imports System.Collections.Specialized
Imports System.ComponentModel.Design
Imports DORVADEX.BasicCommands

Partial Friend Class frmDesignForm
    Inherits System.Windows.Forms.Form

    Friend Sub New()
        InitializeComponent()
        Initialize()
        ' Because this runs after Initialize, any mdFormInfo set up there is replaced by this new
        ' two-key dictionary, whose StringDictionary keys are matched case-insensitively.
        mdFormInfo = New StringDictionary() From {{"ThumbnailID", ""}, {"ThumbnailTooltip", ""}}
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Any exception raised while disposing, including one from the base class, is caught and
        ' discarded.
        Try
            ' Owned components are released only on an explicit Dispose, not during finalization.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch ex As Exception

        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Private WithEvents stripMenu As DorvadexToolStrip
	Private WithEvents optNew As ToolStripButton
	Private WithEvents optSep1 As ToolStripSeparator
	Private WithEvents optFileOpen As ToolStripButton
	Private WithEvents optFileSave As ToolStripButton
	Private WithEvents optSep2 As ToolStripSeparator
	Private WithEvents optSystemFormSave As ToolStripButton
	Private WithEvents optSep3 As ToolStripSeparator
	Private WithEvents optBringToFront As ToolStripButton
	Private WithEvents optSendToBack As ToolStripButton
	Private WithEvents optCopy As ToolStripButton
	Private WithEvents optSep5 As ToolStripSeparator
	Private WithEvents optDelete As ToolStripButton
	Private WithEvents optSep6 As ToolStripSeparator
	Private WithEvents optLockControls As ToolStripButton
	Private WithEvents optSep7 As ToolStripSeparator
	Private WithEvents optPaste As ToolStripButton
	Private WithEvents optCut As ToolStripButton
	Private WithEvents stripTools As DorvadexToolStrip
	Private WithEvents lblToolBox As ToolStripLabel
	Private WithEvents optToolSep1 As ToolStripSeparator
	Private WithEvents optTool1 As ToolStripButton
	Private WithEvents optTool2 As ToolStripButton

	Private miControlID As Integer = 0
	Private mbCopyPasteIsCut As Boolean = False
	''' <summary>
	''' Uses the default comparer, so unlike mdFormInfo its keys are case-sensitive.
	''' </summary>
	Private mdControls As New Dictionary(Of String, Object)
	Private mbChanged As Boolean = False
	Private mbEditInfoUse As Boolean = False
	Private mbIsFormV2 As Boolean = False
	Private mbIsFormEmbedded As Boolean = False
End Class
