<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDesignGrid
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignGrid))
        Me.stripMenu = New DorvadexToolStrip()
        Me.optFileOpen = New System.Windows.Forms.ToolStripButton()
        Me.optFileSave = New System.Windows.Forms.ToolStripButton()
        Me.txtFormName = New System.Windows.Forms.ToolStripTextBox()
        Me.txtDataIndex = New System.Windows.Forms.ToolStripTextBox()
        Me.txtDbCustom = New System.Windows.Forms.ToolStripTextBox()
        Me.txtLayoutID = New System.Windows.Forms.ToolStripTextBox()
        Me.lblSystemCustom = New System.Windows.Forms.ToolStripLabel()
        Me.optSystemFormSave = New System.Windows.Forms.ToolStripButton()
        Me.optCustomSave = New System.Windows.Forms.ToolStripButton()
        Me.optSep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tgDesign = New DorvadexGrid()
        Me.propertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.SplitContainer1 = New DorvadexSplitContainer()
        Me.SplitContainer2 = New DorvadexSplitContainer()
        Me.txtHelp = New DorvadexRichTextBox()
        Me.stripMenu.SuspendLayout()
        CType(Me.tgDesign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'stripMenu
        '
        Me.stripMenu.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.stripMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.stripMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.optFileOpen, Me.optFileSave, Me.txtFormName, Me.txtDataIndex, Me.txtDbCustom, Me.txtLayoutID, Me.lblSystemCustom, Me.optSystemFormSave, Me.optCustomSave, Me.optSep9})
        Me.stripMenu.Location = New System.Drawing.Point(0, 0)
        Me.stripMenu.Name = "stripMenu"
        Me.stripMenu.Size = New System.Drawing.Size(812, 25)
        Me.stripMenu.TabIndex = 8
        Me.stripMenu.Text = "ToolStrip1"
        '
        'optFileOpen
        '
        Me.optFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optFileOpen.Image = CType(resources.GetObject("optFileOpen.Image"), System.Drawing.Image)
        Me.optFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optFileOpen.Name = "optFileOpen"
        Me.optFileOpen.Size = New System.Drawing.Size(23, 22)
        Me.optFileOpen.Tag = "fileopen"
        Me.optFileOpen.ToolTipText = "Apri da file XML ..."
        '
        'optFileSave
        '
        Me.optFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optFileSave.Image = CType(resources.GetObject("optFileSave.Image"), System.Drawing.Image)
        Me.optFileSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optFileSave.Name = "optFileSave"
        Me.optFileSave.Size = New System.Drawing.Size(23, 22)
        Me.optFileSave.Tag = "filesave"
        Me.optFileSave.ToolTipText = "Salva su file XML ..."
        '
        'txtFormName
        '
        Me.txtFormName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtFormName.Name = "txtFormName"
        Me.txtFormName.Size = New System.Drawing.Size(140, 25)
        Me.txtFormName.ToolTipText = "FormName"
        '
        'txtDataIndex
        '
        Me.txtDataIndex.AutoSize = False
        Me.txtDataIndex.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtDataIndex.MaxLength = 2
        Me.txtDataIndex.Name = "txtDataIndex"
        Me.txtDataIndex.Size = New System.Drawing.Size(30, 25)
        Me.txtDataIndex.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtDataIndex.ToolTipText = "DataIndex"
        '
        'txtDbCustom
        '
        Me.txtDbCustom.AutoSize = False
        Me.txtDbCustom.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtDbCustom.Name = "txtDbCustom"
        Me.txtDbCustom.Size = New System.Drawing.Size(140, 25)
        '
        'txtLayoutID
        '
        Me.txtLayoutID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLayoutID.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtLayoutID.Name = "txtLayoutID"
        Me.txtLayoutID.ReadOnly = True
        Me.txtLayoutID.Size = New System.Drawing.Size(50, 25)
        Me.txtLayoutID.Text = "0"
        Me.txtLayoutID.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtLayoutID.ToolTipText = "LayoutID (0 = standard)"
        '
        'lblSystemCustom
        '
        Me.lblSystemCustom.Name = "lblSystemCustom"
        Me.lblSystemCustom.Padding = New System.Windows.Forms.Padding(3)
        Me.lblSystemCustom.Size = New System.Drawing.Size(79, 22)
        Me.lblSystemCustom.Text = "SystemForm"
        '
        'optSystemFormSave
        '
        Me.optSystemFormSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optSystemFormSave.Image = CType(resources.GetObject("optSystemFormSave.Image"), System.Drawing.Image)
        Me.optSystemFormSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optSystemFormSave.Name = "optSystemFormSave"
        Me.optSystemFormSave.Size = New System.Drawing.Size(23, 22)
        Me.optSystemFormSave.Tag = "systemformsave"
        Me.optSystemFormSave.ToolTipText = "Salva nel database (..DataSystem) ..."
        '
        'optCustomSave
        '
        Me.optCustomSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optCustomSave.Image = CType(resources.GetObject("optCustomSave.Image"), System.Drawing.Image)
        Me.optCustomSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optCustomSave.Name = "optCustomSave"
        Me.optCustomSave.Size = New System.Drawing.Size(23, 22)
        Me.optCustomSave.Tag = "customsave"
        Me.optCustomSave.ToolTipText = "Salva come nuovo layout personalizzato ..."
        '
        'optSep9
        '
        Me.optSep9.Name = "optSep9"
        Me.optSep9.Size = New System.Drawing.Size(6, 25)
        '
        'tgDesign
        '
        Me.tgDesign.AllowHorizontalSplit = True
        Me.tgDesign.AllowUpdateOnBlur = False
        Me.tgDesign.AllowVerticalSplit = True
        Me.tgDesign.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tgDesign.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.Floating
        Me.tgDesign.DirectionAfterEnter = C1.Win.C1TrueDBGrid.DirectionAfterEnterEnum.MoveRight
        Me.tgDesign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgDesign.EmptyRows = True
        Me.tgDesign.GroupByCaption = "Trascinare qui l'intestazione di una colonna per raggrupare i dati."
        Me.tgDesign.Images.Add(CType(resources.GetObject("tgDesign.Images"), System.Drawing.Image))
        Me.tgDesign.Location = New System.Drawing.Point(0, 0)
        Me.tgDesign.MaintainRowCurrency = True
        Me.tgDesign.Name = "tgDesign"
        Me.tgDesign.PictureFilterBar = CType(resources.GetObject("tgDesign.PictureFilterBar"), System.Drawing.Image)
        Me.tgDesign.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.tgDesign.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.tgDesign.PreviewInfo.ZoomFactor = 75.0R
        Me.tgDesign.PrintInfo.PageSettings = CType(resources.GetObject("tgDesign.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.tgDesign.PropBag = resources.GetString("tgDesign.PropBag")
        Me.tgDesign.Size = New System.Drawing.Size(547, 211)
        Me.tgDesign.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.tgDesign.TabIndex = 0
        Me.tgDesign.Text = "C1TrueDBGrid1"
        Me.tgDesign.WrapCellPointer = True
        '
        'propertyGrid1
        '
        Me.propertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.propertyGrid1.Location = New System.Drawing.Point(0, 0)
        Me.propertyGrid1.Name = "propertyGrid1"
        Me.propertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.propertyGrid1.Size = New System.Drawing.Size(260, 268)
        Me.propertyGrid1.TabIndex = 11
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.propertyGrid1)
        Me.SplitContainer1.Size = New System.Drawing.Size(812, 268)
        Me.SplitContainer1.SplitterDistance = 547
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 10
        Me.SplitContainer1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Cursor = System.Windows.Forms.Cursors.Default
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtHelp)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tgDesign)
        Me.SplitContainer2.Size = New System.Drawing.Size(547, 268)
        Me.SplitContainer2.SplitterDistance = 52
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'txtHelp
        '
        Me.txtHelp.BackColor = System.Drawing.Color.White
        Me.txtHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHelp.Location = New System.Drawing.Point(0, 0)
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ShowSelectionMargin = True
        Me.txtHelp.Size = New System.Drawing.Size(547, 52)
        Me.txtHelp.TabIndex = 5
        Me.txtHelp.TabStop = False
        Me.txtHelp.Text = ""
        '
        'frmDesignGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(812, 293)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.stripMenu)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmDesignGrid"
        Me.ShowInTaskbar = False
        Me.Text = "Grid designer"
        Me.stripMenu.ResumeLayout(False)
        Me.stripMenu.PerformLayout()
        CType(Me.tgDesign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents optFileOpen As ToolStripButton
    Private WithEvents optFileSave As ToolStripButton
    Private WithEvents txtFormName As ToolStripTextBox
    Private WithEvents txtLayoutID As ToolStripTextBox
    Private WithEvents optSystemFormSave As ToolStripButton
    Private WithEvents optCustomSave As ToolStripButton
    Private WithEvents optSep9 As ToolStripSeparator
    Private WithEvents propertyGrid1 As PropertyGrid
    Friend WithEvents tgDesign As DorvadexGrid
    Friend WithEvents txtDataIndex As ToolStripTextBox
    Friend WithEvents SplitContainer1 As DorvadexSplitContainer
    Friend WithEvents SplitContainer2 As DorvadexSplitContainer
    Friend WithEvents txtHelp As DorvadexRichTextBox
    Friend WithEvents lblSystemCustom As ToolStripLabel
    Private WithEvents stripMenu As DorvadexToolStrip
    Friend WithEvents txtDbCustom As ToolStripTextBox
End Class
