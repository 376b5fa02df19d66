<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesignFormMeta
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignFormMeta))
        Me.stripForm = New DORVADEX.DorvadexToolStrip()
        Me.cmdUndo = New System.Windows.Forms.ToolStripButton()
        Me.cmdSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAddOnPage = New System.Windows.Forms.ToolStripButton()
        Me.cmdSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtStartTop = New System.Windows.Forms.ToolStripTextBox()
        Me.Label2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtStartLeft = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSpace = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtXColumn = New System.Windows.Forms.ToolStripTextBox()
        Me.txtHelp = New DORVADEX.DorvadexTextBox()
        Me.tgData = New DORVADEX.DorvadexGrid()
        Me.stripForm.SuspendLayout()
        CType(Me.tgData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'stripForm
        '
        Me.stripForm.AutoSize = False
        Me.stripForm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stripForm.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.stripForm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdUndo, Me.cmdSeparator1, Me.cmdRefresh, Me.cmdSeparator2, Me.cmdAddOnPage, Me.cmdSeparator3, Me.Label1, Me.txtStartTop, Me.Label2, Me.txtStartLeft, Me.cmdSeparator4, Me.Label3, Me.txtSpace, Me.ToolStripLabel1, Me.txtXColumn})
        Me.stripForm.Location = New System.Drawing.Point(0, 361)
        Me.stripForm.Name = "stripForm"
        Me.stripForm.Size = New System.Drawing.Size(852, 32)
        Me.stripForm.TabIndex = 1
        Me.stripForm.Text = "ToolStrip1"
        '
        'cmdUndo
        '
        Me.cmdUndo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUndo.Image = CType(resources.GetObject("cmdUndo.Image"), System.Drawing.Image)
        Me.cmdUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(56, 29)
        Me.cmdUndo.Tag = "undo"
        Me.cmdUndo.Text = "Chiudi"
        '
        'cmdSeparator1
        '
        Me.cmdSeparator1.Name = "cmdSeparator1"
        Me.cmdSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'cmdRefresh
        '
        Me.cmdRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(23, 29)
        Me.cmdRefresh.Tag = "refresh"
        Me.cmdRefresh.Text = "ToolStripButton1"
        Me.cmdRefresh.ToolTipText = "Refresh"
        '
        'cmdSeparator2
        '
        Me.cmdSeparator2.Name = "cmdSeparator2"
        Me.cmdSeparator2.Size = New System.Drawing.Size(6, 32)
        '
        'cmdAddOnPage
        '
        Me.cmdAddOnPage.Image = CType(resources.GetObject("cmdAddOnPage.Image"), System.Drawing.Image)
        Me.cmdAddOnPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddOnPage.Name = "cmdAddOnPage"
        Me.cmdAddOnPage.Size = New System.Drawing.Size(137, 29)
        Me.cmdAddOnPage.Text = " Aggiungi selezionati"
        '
        'cmdSeparator3
        '
        Me.cmdSeparator3.Name = "cmdSeparator3"
        Me.cmdSeparator3.Size = New System.Drawing.Size(6, 32)
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 29)
        Me.Label1.Text = "Top"
        '
        'txtStartTop
        '
        Me.txtStartTop.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartTop.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.txtStartTop.Name = "txtStartTop"
        Me.txtStartTop.Size = New System.Drawing.Size(30, 32)
        Me.txtStartTop.Text = "4"
        Me.txtStartTop.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStartTop.ToolTipText = "Posizione iniziale in alto, predefinita = 4 pixel"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 29)
        Me.Label2.Text = "Left"
        '
        'txtStartLeft
        '
        Me.txtStartLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartLeft.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.txtStartLeft.Name = "txtStartLeft"
        Me.txtStartLeft.Size = New System.Drawing.Size(30, 32)
        Me.txtStartLeft.Text = "4"
        Me.txtStartLeft.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStartLeft.ToolTipText = "Posizione iniziale a sinistra, predefinita = 4 pixel"
        '
        'cmdSeparator4
        '
        Me.cmdSeparator4.Name = "cmdSeparator4"
        Me.cmdSeparator4.Size = New System.Drawing.Size(6, 32)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 29)
        Me.Label3.Text = "Space"
        '
        'txtSpace
        '
        Me.txtSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpace.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.txtSpace.Name = "txtSpace"
        Me.txtSpace.Size = New System.Drawing.Size(30, 32)
        Me.txtSpace.Text = "26"
        Me.txtSpace.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSpace.ToolTipText = "Spaziatura verticale, predefinita = 26 pixel"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(29, 29)
        Me.ToolStripLabel1.Text = "NxR"
        '
        'txtXColumn
        '
        Me.txtXColumn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXColumn.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.txtXColumn.Name = "txtXColumn"
        Me.txtXColumn.Size = New System.Drawing.Size(30, 32)
        Me.txtXColumn.Text = "15"
        Me.txtXColumn.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtXColumn.ToolTipText = "Numero di elementi (Label + TextBox) per colonna, valore predefinito = 15"
        '
        'txtHelp
        '
        Me.txtHelp.BackColor = System.Drawing.Color.White
        Me.txtHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtHelp.Location = New System.Drawing.Point(0, 0)
        Me.txtHelp.MarginRight = 0
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.Size = New System.Drawing.Size(852, 47)
        Me.txtHelp.TabIndex = 2
        Me.txtHelp.TabStop = False
        Me.txtHelp.Text = resources.GetString("txtHelp.Text")
        '
        'tgData
        '
        Me.tgData.AllowHorizontalSplit = True
        Me.tgData.AllowUpdate = False
        Me.tgData.AllowUpdateOnBlur = False
        Me.tgData.AllowVerticalSplit = True
        Me.tgData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tgData.CaptionHeight = 17
        Me.tgData.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.Floating
        Me.tgData.DirectionAfterEnter = C1.Win.C1TrueDBGrid.DirectionAfterEnterEnum.MoveNone
        Me.tgData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgData.EmptyRows = True
        Me.tgData.FilterBar = True
        Me.tgData.GroupByCaption = "Trascinare qui l'intestazione di una colonna per raggrupare i dati."
        Me.tgData.Images.Add(CType(resources.GetObject("tgData.Images"), System.Drawing.Image))
        Me.tgData.Location = New System.Drawing.Point(0, 47)
        Me.tgData.MaintainRowCurrency = True
        Me.tgData.Name = "tgData"
        Me.tgData.PictureFilterBar = CType(resources.GetObject("tgData.PictureFilterBar"), System.Drawing.Image)
        Me.tgData.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.tgData.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.tgData.PreviewInfo.ZoomFactor = 75.0R
        Me.tgData.PrintInfo.PageSettings = CType(resources.GetObject("tgData.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.tgData.PropBag = resources.GetString("tgData.PropBag")
        Me.tgData.RowHeight = 15
        Me.tgData.Size = New System.Drawing.Size(852, 314)
        Me.tgData.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.tgData.TabIndex = 3
        Me.tgData.Text = "C1TrueDBGrid1"
        Me.tgData.WrapCellPointer = True
        '
        'frmDesignFormMeta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(852, 393)
        Me.ControlBox = False
        Me.Controls.Add(Me.tgData)
        Me.Controls.Add(Me.txtHelp)
        Me.Controls.Add(Me.stripForm)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmDesignFormMeta"
        Me.ShowInTaskbar = False
        Me.Text = "Aggiungi elementi da metadati"
        Me.stripForm.ResumeLayout(False)
        Me.stripForm.PerformLayout()
        CType(Me.tgData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtHelp As DorvadexTextBox
    Friend WithEvents tgData As DorvadexGrid
    Friend WithEvents cmdAddOnPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtSpace As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents txtXColumn As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cmdSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtStartTop As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents txtStartLeft As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents stripForm As DorvadexToolStrip
End Class
