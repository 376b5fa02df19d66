Partial Class frmDesignForm
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata mediante l'utilizzo del Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignForm))
        Me.panView = New System.Windows.Forms.Panel()
        Me.stripTools = New DORVADEX.DorvadexToolStrip()
        Me.lblToolBox = New System.Windows.Forms.ToolStripLabel()
        Me.optToolSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.optTool1 = New System.Windows.Forms.ToolStripButton()
        Me.optToolSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.optTool14 = New System.Windows.Forms.ToolStripButton()
        Me.optTool2 = New System.Windows.Forms.ToolStripButton()
        Me.optTool22 = New System.Windows.Forms.ToolStripButton()
        Me.optTool3 = New System.Windows.Forms.ToolStripButton()
        Me.optTool15 = New System.Windows.Forms.ToolStripButton()
        Me.optTool4 = New System.Windows.Forms.ToolStripButton()
        Me.optTool7 = New System.Windows.Forms.ToolStripButton()
        Me.optTool8 = New System.Windows.Forms.ToolStripButton()
        Me.optTool9 = New System.Windows.Forms.ToolStripButton()
        Me.optTool10 = New System.Windows.Forms.ToolStripButton()
        Me.optTool11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdImageGet = New System.Windows.Forms.Button()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.cmbSelected = New System.Windows.Forms.ComboBox()
        Me.stripMenu = New DORVADEX.DorvadexToolStrip()
        Me.optNew = New System.Windows.Forms.ToolStripButton()
        Me.optSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.optAddByMeta = New System.Windows.Forms.ToolStripButton()
        Me.optSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.optFileOpen = New System.Windows.Forms.ToolStripButton()
        Me.optFileSave = New System.Windows.Forms.ToolStripButton()
        Me.optSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.optScriptDialogForm = New System.Windows.Forms.ToolStripButton()
        Me.optScriptText = New System.Windows.Forms.ToolStripButton()
        Me.optSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.optBringToFront = New System.Windows.Forms.ToolStripButton()
        Me.optSendToBack = New System.Windows.Forms.ToolStripButton()
        Me.optSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.optCut = New System.Windows.Forms.ToolStripButton()
        Me.optCopy = New System.Windows.Forms.ToolStripButton()
        Me.optPaste = New System.Windows.Forms.ToolStripButton()
        Me.optSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.optLockControls = New System.Windows.Forms.ToolStripButton()
        Me.optTabOrder = New System.Windows.Forms.ToolStripButton()
        Me.optSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.optDelete = New System.Windows.Forms.ToolStripButton()
        Me.optSep8 = New System.Windows.Forms.ToolStripSeparator()
        Me.optUndo = New System.Windows.Forms.ToolStripButton()
        Me.txtFormName = New System.Windows.Forms.ToolStripTextBox()
        Me.txtDataIndex = New System.Windows.Forms.ToolStripTextBox()
        Me.txtDbCustom = New System.Windows.Forms.ToolStripTextBox()
        Me.txtLayoutID = New System.Windows.Forms.ToolStripTextBox()
        Me.lblSystemCustom = New System.Windows.Forms.ToolStripLabel()
        Me.optSystemFormSave = New System.Windows.Forms.ToolStripButton()
        Me.optCustomSave = New System.Windows.Forms.ToolStripButton()
        Me.optSep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblDFormSize = New System.Windows.Forms.ToolStripLabel()
        Me.lblDFormMouse = New System.Windows.Forms.ToolStripLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdNoFiltered = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New DORVADEX.DorvadexSplitContainer()
        Me.SplitContainer2 = New DORVADEX.DorvadexSplitContainer()
        Me.txtHelp = New DORVADEX.DorvadexRichTextBox()
        Me.propertyGrid1 = New DORVADEX.DorvadexPropertyGrid()
        Me.stripObjectEdit = New DORVADEX.DorvadexToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.optAlignBottom = New System.Windows.Forms.ToolStripButton()
        Me.optAlignTop = New System.Windows.Forms.ToolStripButton()
        Me.optAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.optAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.stripTools.SuspendLayout()
        Me.stripMenu.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.stripObjectEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'panView
        '
        Me.panView.BackColor = System.Drawing.Color.White
        Me.panView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panView.Location = New System.Drawing.Point(37, 0)
        Me.panView.Name = "panView"
        Me.panView.Size = New System.Drawing.Size(708, 447)
        Me.panView.TabIndex = 12
        '
        'stripTools
        '
        Me.stripTools.Dock = System.Windows.Forms.DockStyle.Left
        Me.stripTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.stripTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblToolBox, Me.optToolSep1, Me.optTool1, Me.optToolSep2, Me.optTool14, Me.optTool2, Me.optTool22, Me.optTool3, Me.optTool15, Me.optTool4, Me.optTool7, Me.optTool8, Me.optTool9, Me.optTool10, Me.optTool11, Me.ToolStripSeparator3})
        Me.stripTools.Location = New System.Drawing.Point(0, 0)
        Me.stripTools.Name = "stripTools"
        Me.stripTools.Size = New System.Drawing.Size(37, 447)
        Me.stripTools.TabIndex = 9
        '
        'lblToolBox
        '
        Me.lblToolBox.BackColor = System.Drawing.Color.Transparent
        Me.lblToolBox.Image = CType(resources.GetObject("lblToolBox.Image"), System.Drawing.Image)
        Me.lblToolBox.Name = "lblToolBox"
        Me.lblToolBox.Padding = New System.Windows.Forms.Padding(10)
        Me.lblToolBox.Size = New System.Drawing.Size(34, 36)
        Me.lblToolBox.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.lblToolBox.ToolTipText = "Casella degli strumenti"
        '
        'optToolSep1
        '
        Me.optToolSep1.Name = "optToolSep1"
        Me.optToolSep1.Size = New System.Drawing.Size(34, 6)
        '
        'optTool1
        '
        Me.optTool1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool1.Image = CType(resources.GetObject("optTool1.Image"), System.Drawing.Image)
        Me.optTool1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool1.Name = "optTool1"
        Me.optTool1.Size = New System.Drawing.Size(34, 20)
        Me.optTool1.Tag = "tabpage"
        Me.optTool1.ToolTipText = "Aggiungi pagina"
        '
        'optToolSep2
        '
        Me.optToolSep2.Name = "optToolSep2"
        Me.optToolSep2.Size = New System.Drawing.Size(34, 6)
        '
        'optTool14
        '
        Me.optTool14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool14.Image = CType(resources.GetObject("optTool14.Image"), System.Drawing.Image)
        Me.optTool14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool14.Name = "optTool14"
        Me.optTool14.Size = New System.Drawing.Size(34, 20)
        Me.optTool14.Tag = "wcsheader"
        Me.optTool14.Text = "ToolStripButton1"
        Me.optTool14.ToolTipText = "Aggungi Header"
        '
        'optTool2
        '
        Me.optTool2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool2.Image = CType(resources.GetObject("optTool2.Image"), System.Drawing.Image)
        Me.optTool2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool2.Name = "optTool2"
        Me.optTool2.Size = New System.Drawing.Size(34, 20)
        Me.optTool2.Tag = "groupbox"
        Me.optTool2.ToolTipText = "Aggiungi pannello di raggruppamento (GroupBox)"
        '
        'optTool22
        '
        Me.optTool22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool22.Image = CType(resources.GetObject("optTool22.Image"), System.Drawing.Image)
        Me.optTool22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool22.Name = "optTool22"
        Me.optTool22.Size = New System.Drawing.Size(34, 20)
        Me.optTool22.Tag = "panel"
        Me.optTool22.ToolTipText = "Aggiungi pannello contenitore (Panel)"
        '
        'optTool3
        '
        Me.optTool3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool3.Image = CType(resources.GetObject("optTool3.Image"), System.Drawing.Image)
        Me.optTool3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool3.Name = "optTool3"
        Me.optTool3.Size = New System.Drawing.Size(34, 20)
        Me.optTool3.Tag = "label"
        Me.optTool3.ToolTipText = "Aggiungi etichetta (Label)"
        '
        'optTool15
        '
        Me.optTool15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool15.Image = CType(resources.GetObject("optTool15.Image"), System.Drawing.Image)
        Me.optTool15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool15.Name = "optTool15"
        Me.optTool15.Size = New System.Drawing.Size(34, 20)
        Me.optTool15.Tag = "linklabel"
        Me.optTool15.Text = "ToolStripButton1"
        Me.optTool15.ToolTipText = "Aggiungi link  (Link Label)"
        '
        'optTool4
        '
        Me.optTool4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool4.Image = CType(resources.GetObject("optTool4.Image"), System.Drawing.Image)
        Me.optTool4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool4.Name = "optTool4"
        Me.optTool4.Size = New System.Drawing.Size(34, 20)
        Me.optTool4.Tag = "wcstextbox"
        Me.optTool4.ToolTipText = "Aggiungi casella di testo (TextBox)"
        '
        'optTool7
        '
        Me.optTool7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool7.Image = CType(resources.GetObject("optTool7.Image"), System.Drawing.Image)
        Me.optTool7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool7.Name = "optTool7"
        Me.optTool7.Size = New System.Drawing.Size(34, 20)
        Me.optTool7.Tag = "checkbox"
        Me.optTool7.ToolTipText = "Aggiungi casella di selezione (CheckBox)"
        '
        'optTool8
        '
        Me.optTool8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool8.Image = CType(resources.GetObject("optTool8.Image"), System.Drawing.Image)
        Me.optTool8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool8.Name = "optTool8"
        Me.optTool8.Size = New System.Drawing.Size(34, 20)
        Me.optTool8.Tag = "radiobutton"
        Me.optTool8.ToolTipText = "Aggiungi casella di opzione (RadioButton)"
        '
        'optTool9
        '
        Me.optTool9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool9.Image = CType(resources.GetObject("optTool9.Image"), System.Drawing.Image)
        Me.optTool9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool9.Name = "optTool9"
        Me.optTool9.Size = New System.Drawing.Size(34, 20)
        Me.optTool9.Tag = "button"
        Me.optTool9.ToolTipText = "Aggiungi pulsante (Button)"
        '
        'optTool10
        '
        Me.optTool10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool10.Image = CType(resources.GetObject("optTool10.Image"), System.Drawing.Image)
        Me.optTool10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool10.Name = "optTool10"
        Me.optTool10.Size = New System.Drawing.Size(34, 20)
        Me.optTool10.Tag = "picturebox"
        Me.optTool10.ToolTipText = "Aggiungi immagine (PictureBox)"
        '
        'optTool11
        '
        Me.optTool11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTool11.Image = CType(resources.GetObject("optTool11.Image"), System.Drawing.Image)
        Me.optTool11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTool11.Name = "optTool11"
        Me.optTool11.Size = New System.Drawing.Size(34, 20)
        Me.optTool11.Tag = "wcsmonthcalendar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(34, 6)
        '
        'cmdImageGet
        '
        Me.cmdImageGet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdImageGet.Enabled = False
        Me.cmdImageGet.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdImageGet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdImageGet.Image = CType(resources.GetObject("cmdImageGet.Image"), System.Drawing.Image)
        Me.cmdImageGet.Location = New System.Drawing.Point(121, 42)
        Me.cmdImageGet.Name = "cmdImageGet"
        Me.cmdImageGet.Size = New System.Drawing.Size(26, 20)
        Me.cmdImageGet.TabIndex = 11
        Me.cmdImageGet.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdImageGet, "Acquisisci/visualizza immagine")
        Me.cmdImageGet.UseVisualStyleBackColor = False
        '
        'lblSelected
        '
        Me.lblSelected.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelected.Location = New System.Drawing.Point(0, 21)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(279, 18)
        Me.lblSelected.TabIndex = 9
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbSelected
        '
        Me.cmbSelected.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbSelected.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSelected.FormattingEnabled = True
        Me.cmbSelected.Location = New System.Drawing.Point(0, 0)
        Me.cmbSelected.Name = "cmbSelected"
        Me.cmbSelected.Size = New System.Drawing.Size(279, 21)
        Me.cmbSelected.TabIndex = 12
        '
        'stripMenu
        '
        Me.stripMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.stripMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.optNew, Me.optSep0, Me.optAddByMeta, Me.optSep1, Me.optFileOpen, Me.optFileSave, Me.optSep2, Me.optScriptDialogForm, Me.optScriptText, Me.optSep3, Me.optBringToFront, Me.optSendToBack, Me.optSep5, Me.optCut, Me.optCopy, Me.optPaste, Me.optSep6, Me.optLockControls, Me.optTabOrder, Me.optSep7, Me.optDelete, Me.optSep8, Me.optUndo, Me.txtFormName, Me.txtDataIndex, Me.txtDbCustom, Me.txtLayoutID, Me.lblSystemCustom, Me.optSystemFormSave, Me.optCustomSave, Me.optSep9, Me.lblDFormSize, Me.lblDFormMouse})
        Me.stripMenu.Location = New System.Drawing.Point(0, 0)
        Me.stripMenu.Name = "stripMenu"
        Me.stripMenu.Size = New System.Drawing.Size(1029, 25)
        Me.stripMenu.TabIndex = 7
        Me.stripMenu.Text = "ToolStrip1"
        '
        'optNew
        '
        Me.optNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optNew.Image = CType(resources.GetObject("optNew.Image"), System.Drawing.Image)
        Me.optNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optNew.Name = "optNew"
        Me.optNew.Size = New System.Drawing.Size(23, 22)
        Me.optNew.Tag = "new"
        Me.optNew.ToolTipText = "Nuovo"
        '
        'optSep0
        '
        Me.optSep0.Name = "optSep0"
        Me.optSep0.Size = New System.Drawing.Size(6, 25)
        '
        'optAddByMeta
        '
        Me.optAddByMeta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optAddByMeta.Image = CType(resources.GetObject("optAddByMeta.Image"), System.Drawing.Image)
        Me.optAddByMeta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optAddByMeta.Name = "optAddByMeta"
        Me.optAddByMeta.Size = New System.Drawing.Size(23, 22)
        Me.optAddByMeta.Tag = "addbymeta"
        Me.optAddByMeta.ToolTipText = "Aggiungi elementi da metadati tabella"
        '
        'optSep1
        '
        Me.optSep1.Name = "optSep1"
        Me.optSep1.Size = New System.Drawing.Size(6, 25)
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
        'optSep2
        '
        Me.optSep2.Name = "optSep2"
        Me.optSep2.Size = New System.Drawing.Size(6, 25)
        '
        'optScriptDialogForm
        '
        Me.optScriptDialogForm.Image = CType(resources.GetObject("optScriptDialogForm.Image"), System.Drawing.Image)
        Me.optScriptDialogForm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optScriptDialogForm.Name = "optScriptDialogForm"
        Me.optScriptDialogForm.Size = New System.Drawing.Size(93, 22)
        Me.optScriptDialogForm.Tag = "scriptdialogform"
        Me.optScriptDialogForm.Text = "Script dialog"
        Me.optScriptDialogForm.ToolTipText = resources.GetString("optScriptDialogForm.ToolTipText")
        '
        'optScriptText
        '
        Me.optScriptText.Image = CType(resources.GetObject("optScriptText.Image"), System.Drawing.Image)
        Me.optScriptText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optScriptText.Name = "optScriptText"
        Me.optScriptText.Size = New System.Drawing.Size(98, 22)
        Me.optScriptText.Tag = "scripttext"
        Me.optScriptText.Text = "Script objects"
        Me.optScriptText.ToolTipText = "Elenca oggetti, ValueGet/Set(...) "
        '
        'optSep3
        '
        Me.optSep3.Name = "optSep3"
        Me.optSep3.Size = New System.Drawing.Size(6, 25)
        '
        'optBringToFront
        '
        Me.optBringToFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optBringToFront.Image = CType(resources.GetObject("optBringToFront.Image"), System.Drawing.Image)
        Me.optBringToFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optBringToFront.Name = "optBringToFront"
        Me.optBringToFront.Size = New System.Drawing.Size(23, 22)
        Me.optBringToFront.Tag = "bringtofront"
        Me.optBringToFront.ToolTipText = "Porta in primo piano"
        '
        'optSendToBack
        '
        Me.optSendToBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optSendToBack.Image = CType(resources.GetObject("optSendToBack.Image"), System.Drawing.Image)
        Me.optSendToBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optSendToBack.Name = "optSendToBack"
        Me.optSendToBack.Size = New System.Drawing.Size(23, 22)
        Me.optSendToBack.Tag = "sendtoback"
        Me.optSendToBack.ToolTipText = "Poni in secondo piano"
        '
        'optSep5
        '
        Me.optSep5.Name = "optSep5"
        Me.optSep5.Size = New System.Drawing.Size(6, 25)
        '
        'optCut
        '
        Me.optCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optCut.Image = CType(resources.GetObject("optCut.Image"), System.Drawing.Image)
        Me.optCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optCut.Name = "optCut"
        Me.optCut.Size = New System.Drawing.Size(23, 22)
        Me.optCut.Tag = "cut"
        Me.optCut.ToolTipText = "Taglia"
        '
        'optCopy
        '
        Me.optCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optCopy.Image = CType(resources.GetObject("optCopy.Image"), System.Drawing.Image)
        Me.optCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optCopy.Name = "optCopy"
        Me.optCopy.Size = New System.Drawing.Size(23, 22)
        Me.optCopy.Tag = "copy"
        Me.optCopy.ToolTipText = "Copia"
        '
        'optPaste
        '
        Me.optPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optPaste.Image = CType(resources.GetObject("optPaste.Image"), System.Drawing.Image)
        Me.optPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optPaste.Name = "optPaste"
        Me.optPaste.Size = New System.Drawing.Size(23, 22)
        Me.optPaste.Tag = "paste"
        Me.optPaste.ToolTipText = "Incolla"
        '
        'optSep6
        '
        Me.optSep6.Name = "optSep6"
        Me.optSep6.Size = New System.Drawing.Size(6, 25)
        '
        'optLockControls
        '
        Me.optLockControls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optLockControls.Image = CType(resources.GetObject("optLockControls.Image"), System.Drawing.Image)
        Me.optLockControls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optLockControls.Name = "optLockControls"
        Me.optLockControls.Size = New System.Drawing.Size(23, 22)
        Me.optLockControls.Tag = "lockcontrols"
        Me.optLockControls.ToolTipText = "Blocca controlli sul form"
        '
        'optTabOrder
        '
        Me.optTabOrder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optTabOrder.Image = CType(resources.GetObject("optTabOrder.Image"), System.Drawing.Image)
        Me.optTabOrder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optTabOrder.Name = "optTabOrder"
        Me.optTabOrder.Size = New System.Drawing.Size(23, 22)
        Me.optTabOrder.Tag = "taborder"
        Me.optTabOrder.ToolTipText = "Imposta ordine di tabulazione"
        '
        'optSep7
        '
        Me.optSep7.Name = "optSep7"
        Me.optSep7.Size = New System.Drawing.Size(6, 25)
        Me.optSep7.Visible = False
        '
        'optDelete
        '
        Me.optDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optDelete.Image = CType(resources.GetObject("optDelete.Image"), System.Drawing.Image)
        Me.optDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optDelete.Name = "optDelete"
        Me.optDelete.Size = New System.Drawing.Size(23, 22)
        Me.optDelete.Tag = "delete"
        Me.optDelete.ToolTipText = "Elimina elementi selezionati"
        '
        'optSep8
        '
        Me.optSep8.Name = "optSep8"
        Me.optSep8.Size = New System.Drawing.Size(6, 25)
        '
        'optUndo
        '
        Me.optUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optUndo.Image = CType(resources.GetObject("optUndo.Image"), System.Drawing.Image)
        Me.optUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optUndo.Name = "optUndo"
        Me.optUndo.Size = New System.Drawing.Size(23, 22)
        Me.optUndo.Tag = "undo"
        Me.optUndo.ToolTipText = "Annulla"
        Me.optUndo.Visible = False
        '
        'txtFormName
        '
        Me.txtFormName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtFormName.Name = "txtFormName"
        Me.txtFormName.Size = New System.Drawing.Size(140, 25)
        Me.txtFormName.ToolTipText = "Codice del modulo (FormName)"
        '
        'txtDataIndex
        '
        Me.txtDataIndex.BackColor = System.Drawing.SystemColors.Window
        Me.txtDataIndex.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtDataIndex.Name = "txtDataIndex"
        Me.txtDataIndex.Size = New System.Drawing.Size(30, 25)
        Me.txtDataIndex.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtDataIndex.ToolTipText = "Indice del set di dati (DataIndex)"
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
        Me.txtLayoutID.ToolTipText = "Codice del layout (LayoutID - 0 = standard)"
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
        Me.optSystemFormSave.Image = CType(resources.GetObject("optSystemFormSave.Image"), System.Drawing.Image)
        Me.optSystemFormSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optSystemFormSave.Name = "optSystemFormSave"
        Me.optSystemFormSave.Size = New System.Drawing.Size(80, 20)
        Me.optSystemFormSave.Tag = "systemformsave"
        Me.optSystemFormSave.Text = "Save form"
        Me.optSystemFormSave.ToolTipText = "Salva nel database (..DataSystem) ..."
        '
        'optCustomSave
        '
        Me.optCustomSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optCustomSave.Image = CType(resources.GetObject("optCustomSave.Image"), System.Drawing.Image)
        Me.optCustomSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optCustomSave.Name = "optCustomSave"
        Me.optCustomSave.Size = New System.Drawing.Size(23, 20)
        Me.optCustomSave.Tag = "customsave"
        Me.optCustomSave.ToolTipText = "Salva come nuovo layout personalizzato ..."
        '
        'optSep9
        '
        Me.optSep9.Name = "optSep9"
        Me.optSep9.Size = New System.Drawing.Size(6, 25)
        '
        'lblDFormSize
        '
        Me.lblDFormSize.Name = "lblDFormSize"
        Me.lblDFormSize.Size = New System.Drawing.Size(16, 15)
        Me.lblDFormSize.Text = "..."
        '
        'lblDFormMouse
        '
        Me.lblDFormMouse.ForeColor = System.Drawing.Color.Red
        Me.lblDFormMouse.Name = "lblDFormMouse"
        Me.lblDFormMouse.Size = New System.Drawing.Size(16, 15)
        Me.lblDFormMouse.Text = "..."
        Me.lblDFormMouse.ToolTipText = "Posizione del mouse"
        '
        'cmdNoFiltered
        '
        Me.cmdNoFiltered.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdNoFiltered.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNoFiltered.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNoFiltered.Image = CType(resources.GetObject("cmdNoFiltered.Image"), System.Drawing.Image)
        Me.cmdNoFiltered.Location = New System.Drawing.Point(88, 42)
        Me.cmdNoFiltered.Name = "cmdNoFiltered"
        Me.cmdNoFiltered.Size = New System.Drawing.Size(26, 20)
        Me.cmdNoFiltered.TabIndex = 14
        Me.cmdNoFiltered.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdNoFiltered, "Elenca tutte le proprietà, anche quelle non salvabili.")
        Me.cmdNoFiltered.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 50)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.panView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.stripTools)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1029, 447)
        Me.SplitContainer1.SplitterDistance = 745
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 10
        Me.SplitContainer1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.SystemColors.Control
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
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmdNoFiltered)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmdImageGet)
        Me.SplitContainer2.Panel2.Controls.Add(Me.propertyGrid1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblSelected)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmbSelected)
        Me.SplitContainer2.Size = New System.Drawing.Size(279, 447)
        Me.SplitContainer2.SplitterDistance = 92
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'txtHelp
        '
        Me.txtHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHelp.BackColor = System.Drawing.Color.White
        Me.txtHelp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHelp.Location = New System.Drawing.Point(0, 0)
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ShowSelectionMargin = True
        Me.txtHelp.Size = New System.Drawing.Size(276, 92)
        Me.txtHelp.TabIndex = 5
        Me.txtHelp.TabStop = False
        Me.txtHelp.Text = ""
        '
        'propertyGrid1
        '
        Me.propertyGrid1.BrowsableProperties = Nothing
        Me.propertyGrid1.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.propertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propertyGrid1.HiddenAttributes = Nothing
        Me.propertyGrid1.HiddenProperties = Nothing
        Me.propertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.propertyGrid1.Location = New System.Drawing.Point(0, 39)
        Me.propertyGrid1.Name = "propertyGrid1"
        Me.propertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.propertyGrid1.Size = New System.Drawing.Size(279, 311)
        Me.propertyGrid1.TabIndex = 10
        '
        'stripObjectEdit
        '
        Me.stripObjectEdit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.stripObjectEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.optAlignBottom, Me.optAlignTop, Me.optAlignLeft, Me.optAlignRight, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripSeparator4, Me.ToolStripLabel3, Me.ToolStripButton6, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripSeparator5, Me.ToolStripButton9, Me.ToolStripSeparator6, Me.ToolStripButton10})
        Me.stripObjectEdit.Location = New System.Drawing.Point(0, 25)
        Me.stripObjectEdit.Name = "stripObjectEdit"
        Me.stripObjectEdit.Size = New System.Drawing.Size(1029, 25)
        Me.stripObjectEdit.TabIndex = 11
        Me.stripObjectEdit.Text = "DorvadexToolStrip1"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel4.Text = "Position:"
        '
        'optAlignBottom
        '
        Me.optAlignBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optAlignBottom.Image = CType(resources.GetObject("optAlignBottom.Image"), System.Drawing.Image)
        Me.optAlignBottom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optAlignBottom.Name = "optAlignBottom"
        Me.optAlignBottom.Size = New System.Drawing.Size(23, 22)
        Me.optAlignBottom.Tag = "alignbottom"
        Me.optAlignBottom.ToolTipText = "Allinea oggetti in basso"
        '
        'optAlignTop
        '
        Me.optAlignTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optAlignTop.Image = CType(resources.GetObject("optAlignTop.Image"), System.Drawing.Image)
        Me.optAlignTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optAlignTop.Name = "optAlignTop"
        Me.optAlignTop.Size = New System.Drawing.Size(23, 22)
        Me.optAlignTop.Tag = "aligntop"
        Me.optAlignTop.ToolTipText = "Allinea oggetti in alto"
        '
        'optAlignLeft
        '
        Me.optAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optAlignLeft.Image = CType(resources.GetObject("optAlignLeft.Image"), System.Drawing.Image)
        Me.optAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optAlignLeft.Name = "optAlignLeft"
        Me.optAlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.optAlignLeft.Tag = "alignleft"
        Me.optAlignLeft.ToolTipText = "Allinea oggetti a sinistra"
        '
        'optAlignRight
        '
        Me.optAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.optAlignRight.Image = CType(resources.GetObject("optAlignRight.Image"), System.Drawing.Image)
        Me.optAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.optAlignRight.Name = "optAlignRight"
        Me.optAlignRight.Size = New System.Drawing.Size(23, 22)
        Me.optAlignRight.Tag = "alignright"
        Me.optAlignRight.Text = " "
        Me.optAlignRight.ToolTipText = "Allinea oggetti a destra"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabel1.Text = "Size to:"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(47, 22)
        Me.ToolStripButton1.Tag = "SizeToControlHeight"
        Me.ToolStripButton1.Text = "Height"
        Me.ToolStripButton1.ToolTipText = "Stessa dimensione in altezza"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripButton2.Tag = "SizeToControlWidth"
        Me.ToolStripButton2.Text = "Width"
        Me.ToolStripButton2.ToolTipText = "Stessa dimensione in larghezza"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(82, 22)
        Me.ToolStripLabel2.Text = "Horiz spacing:"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(30, 22)
        Me.ToolStripButton3.Tag = "HorizSpaceIncrease"
        Me.ToolStripButton3.Text = " ++"
        Me.ToolStripButton3.ToolTipText = "Aumenta spaziatura orizzontale"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Tag = "HorizSpaceDecrease"
        Me.ToolStripButton4.Text = "--"
        Me.ToolStripButton4.ToolTipText = "Diminuisci spaziatura orizzontale"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(30, 22)
        Me.ToolStripButton5.Tag = "HorizSpaceMakeEqual"
        Me.ToolStripButton5.Text = " =="
        Me.ToolStripButton5.ToolTipText = "Uniforma spaziatura orizzontale"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(74, 22)
        Me.ToolStripLabel3.Text = "Vert spacing:"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(27, 22)
        Me.ToolStripButton6.Tag = "VertSpaceIncrease"
        Me.ToolStripButton6.Text = "++"
        Me.ToolStripButton6.ToolTipText = "Aumenta spaziatura verticale"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(24, 22)
        Me.ToolStripButton7.Tag = "VertSpaceDecrease"
        Me.ToolStripButton7.Text = " --"
        Me.ToolStripButton7.ToolTipText = "Diminuisci spaziatura verticale"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(27, 22)
        Me.ToolStripButton8.Tag = "VertSpaceMakeEqual"
        Me.ToolStripButton8.Text = "=="
        Me.ToolStripButton8.ToolTipText = "Uniforma spaziatura verticale"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(84, 22)
        Me.ToolStripButton9.Tag = "BlankTextBox"
        Me.ToolStripButton9.Text = "Blank TextBox"
        Me.ToolStripButton9.ToolTipText = "Blank TextBox text"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripButton10.Tag = "CountObjects"
        Me.ToolStripButton10.Text = "Count objects"
        '
        'frmDesignForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1029, 497)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.stripObjectEdit)
        Me.Controls.Add(Me.stripMenu)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmDesignForm"
        Me.ShowInTaskbar = False
        Me.Text = "Form designer"
        Me.stripTools.ResumeLayout(False)
        Me.stripTools.PerformLayout()
        Me.stripMenu.ResumeLayout(False)
        Me.stripMenu.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.stripObjectEdit.ResumeLayout(False)
        Me.stripObjectEdit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
