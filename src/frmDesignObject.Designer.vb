<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesignObject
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
    'Può essere modificata solo in Progettazione Windows Form.  
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignObject))
        Me.PGrid = New System.Windows.Forms.PropertyGrid
        Me.splitForm = New DorvadexSplitContainer
        Me.txtFormHelp = New DorvadexRichTextBox
        CType(Me.splitForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitForm.Panel1.SuspendLayout()
        Me.splitForm.Panel2.SuspendLayout()
        Me.splitForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'PGrid
        '
        Me.PGrid.CommandsBackColor = System.Drawing.Color.White
        Me.PGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PGrid.LineColor = System.Drawing.Color.Empty
        Me.PGrid.Location = New System.Drawing.Point(0, 0)
        Me.PGrid.Name = "PGrid"
        Me.PGrid.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.PGrid.Size = New System.Drawing.Size(444, 325)
        Me.PGrid.TabIndex = 6
        '
        'splitForm
        '
        Me.splitForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.splitForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitForm.Location = New System.Drawing.Point(0, 0)
        Me.splitForm.Name = "splitForm"
        Me.splitForm.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitForm.Panel1
        '
        Me.splitForm.Panel1.Controls.Add(Me.txtFormHelp)
        '
        'splitForm.Panel2
        '
        Me.splitForm.Panel2.Controls.Add(Me.PGrid)
        Me.splitForm.Size = New System.Drawing.Size(444, 413)
        Me.splitForm.SplitterDistance = 83
        Me.splitForm.SplitterWidth = 5
        Me.splitForm.TabIndex = 10
        Me.splitForm.TabStop = False
        '
        'txtFormHelp
        '
        Me.txtFormHelp.BackColor = System.Drawing.Color.White
        Me.txtFormHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFormHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFormHelp.Location = New System.Drawing.Point(0, 0)
        Me.txtFormHelp.Name = "txtFormHelp"
        Me.txtFormHelp.ReadOnly = True
        Me.txtFormHelp.ShowSelectionMargin = True
        Me.txtFormHelp.Size = New System.Drawing.Size(444, 83)
        Me.txtFormHelp.TabIndex = 4
        Me.txtFormHelp.TabStop = False
        Me.txtFormHelp.Text = resources.GetString("txtFormHelp.Text")
        '
        'frmDesignObject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(444, 413)
        Me.Controls.Add(Me.splitForm)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmDesignObject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Proprietà oggetto"
        Me.splitForm.Panel1.ResumeLayout(False)
        Me.splitForm.Panel2.ResumeLayout(False)
        CType(Me.splitForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PGrid As PropertyGrid
    Friend WithEvents splitForm As DorvadexSplitContainer
    Friend WithEvents txtFormHelp As DorvadexRichTextBox
End Class
