<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraduzione
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraduzione))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ssStato = New System.Windows.Forms.StatusStrip()
        Me.slblMessaggi = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slblRiga = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slblLunghezzaTestoItaliano = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slblLunghezzaTestoTradotto = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbApriDatabase = New System.Windows.Forms.ToolStripButton()
        Me.tsbSalvaDatabase = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnione = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbImportaXml = New System.Windows.Forms.ToolStripButton()
        Me.tsbEsportaXml = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbConvalida = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tscLingue = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstbTrova = New System.Windows.Forms.ToolStripTextBox()
        Me.tstbTipoTrova = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbTrova = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDizionario = New System.Windows.Forms.ToolStripButton()
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.dgwTraduzioni = New System.Windows.Forms.DataGridView()
        Me.txtTraduzione = New System.Windows.Forms.TextBox()
        Me.txtItaliano = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.tmrAutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ssStato.SuspendLayout()
        Me.tsMain.SuspendLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        CType(Me.dgwTraduzioni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStato
        '
        Me.ssStato.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.slblMessaggi, Me.slblRiga, Me.slblLunghezzaTestoItaliano, Me.slblLunghezzaTestoTradotto})
        Me.ssStato.Location = New System.Drawing.Point(0, 340)
        Me.ssStato.Name = "ssStato"
        Me.ssStato.Size = New System.Drawing.Size(642, 24)
        Me.ssStato.TabIndex = 1
        Me.ssStato.Text = "StatusStrip1"
        '
        'slblMessaggi
        '
        Me.slblMessaggi.Name = "slblMessaggi"
        Me.slblMessaggi.Size = New System.Drawing.Size(265, 19)
        Me.slblMessaggi.Spring = True
        Me.slblMessaggi.Text = "slblMessaggi"
        Me.slblMessaggi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'slblRiga
        '
        Me.slblRiga.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slblRiga.Name = "slblRiga"
        Me.slblRiga.Size = New System.Drawing.Size(52, 19)
        Me.slblRiga.Text = "slblRiga"
        '
        'slblLunghezzaTestoItaliano
        '
        Me.slblLunghezzaTestoItaliano.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slblLunghezzaTestoItaliano.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.slblLunghezzaTestoItaliano.Name = "slblLunghezzaTestoItaliano"
        Me.slblLunghezzaTestoItaliano.Size = New System.Drawing.Size(152, 19)
        Me.slblLunghezzaTestoItaliano.Text = "slblLunghezzaTestoItaliano"
        Me.slblLunghezzaTestoItaliano.ToolTipText = "Lunghezza del testo da tradurre"
        '
        'slblLunghezzaTestoTradotto
        '
        Me.slblLunghezzaTestoTradotto.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slblLunghezzaTestoTradotto.Name = "slblLunghezzaTestoTradotto"
        Me.slblLunghezzaTestoTradotto.Size = New System.Drawing.Size(158, 19)
        Me.slblLunghezzaTestoTradotto.Text = "slblLunghezzaTestoTradotto"
        Me.slblLunghezzaTestoTradotto.ToolTipText = "Lunghezza del testo tradotto"
        '
        'tsMain
        '
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbApriDatabase, Me.tsbSalvaDatabase, Me.tsbUnione, Me.ToolStripSeparator2, Me.tsbImportaXml, Me.tsbEsportaXml, Me.ToolStripSeparator1, Me.tsbConvalida, Me.ToolStripSeparator3, Me.tscLingue, Me.ToolStripSeparator4, Me.tstbTrova, Me.tstbTipoTrova, Me.tsbTrova, Me.ToolStripSeparator5, Me.tsbDizionario})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(642, 31)
        Me.tsMain.TabIndex = 3
        '
        'tsbApriDatabase
        '
        Me.tsbApriDatabase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbApriDatabase.Image = Global.EvveFen.My.Resources.Resources.ApriDatabase
        Me.tsbApriDatabase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbApriDatabase.Name = "tsbApriDatabase"
        Me.tsbApriDatabase.Size = New System.Drawing.Size(28, 28)
        Me.tsbApriDatabase.Text = "Carica database"
        '
        'tsbSalvaDatabase
        '
        Me.tsbSalvaDatabase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSalvaDatabase.Enabled = False
        Me.tsbSalvaDatabase.Image = Global.EvveFen.My.Resources.Resources.SalvaDatabase
        Me.tsbSalvaDatabase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalvaDatabase.Name = "tsbSalvaDatabase"
        Me.tsbSalvaDatabase.Size = New System.Drawing.Size(28, 28)
        Me.tsbSalvaDatabase.Text = "Salva database"
        '
        'tsbUnione
        '
        Me.tsbUnione.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUnione.Enabled = False
        Me.tsbUnione.Image = Global.EvveFen.My.Resources.Resources.UnioneFrasi
        Me.tsbUnione.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUnione.Name = "tsbUnione"
        Me.tsbUnione.Size = New System.Drawing.Size(28, 28)
        Me.tsbUnione.Text = "&Unione database"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'tsbImportaXml
        '
        Me.tsbImportaXml.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbImportaXml.Image = Global.EvveFen.My.Resources.Resources.ImportaXML
        Me.tsbImportaXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImportaXml.Name = "tsbImportaXml"
        Me.tsbImportaXml.Size = New System.Drawing.Size(28, 28)
        Me.tsbImportaXml.Text = "Importa XML di Bradaren"
        '
        'tsbEsportaXml
        '
        Me.tsbEsportaXml.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEsportaXml.Enabled = False
        Me.tsbEsportaXml.Image = Global.EvveFen.My.Resources.Resources.EsportaXML
        Me.tsbEsportaXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEsportaXml.Name = "tsbEsportaXml"
        Me.tsbEsportaXml.Size = New System.Drawing.Size(28, 28)
        Me.tsbEsportaXml.Text = "Esporta XML per Bradaren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'tsbConvalida
        '
        Me.tsbConvalida.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConvalida.Enabled = False
        Me.tsbConvalida.Image = Global.EvveFen.My.Resources.Resources.VerificaTraduzione
        Me.tsbConvalida.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConvalida.Name = "tsbConvalida"
        Me.tsbConvalida.Size = New System.Drawing.Size(28, 28)
        Me.tsbConvalida.Text = "Verifica traduzione"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'tscLingue
        '
        Me.tscLingue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscLingue.Enabled = False
        Me.tscLingue.Name = "tscLingue"
        Me.tscLingue.Size = New System.Drawing.Size(121, 31)
        Me.tscLingue.ToolTipText = "Lingue"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'tstbTrova
        '
        Me.tstbTrova.Enabled = False
        Me.tstbTrova.Name = "tstbTrova"
        Me.tstbTrova.Size = New System.Drawing.Size(100, 31)
        '
        'tstbTipoTrova
        '
        Me.tstbTipoTrova.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tstbTipoTrova.Enabled = False
        Me.tstbTipoTrova.Name = "tstbTipoTrova"
        Me.tstbTipoTrova.Size = New System.Drawing.Size(121, 31)
        Me.tstbTipoTrova.ToolTipText = "Lingue"
        '
        'tsbTrova
        '
        Me.tsbTrova.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTrova.Enabled = False
        Me.tsbTrova.Image = Global.EvveFen.My.Resources.Resources.Trova
        Me.tsbTrova.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTrova.Name = "tsbTrova"
        Me.tsbTrova.Size = New System.Drawing.Size(28, 28)
        Me.tsbTrova.Text = "&Trova"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'tsbDizionario
        '
        Me.tsbDizionario.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDizionario.Enabled = False
        Me.tsbDizionario.Image = Global.EvveFen.My.Resources.Resources.TraduciFrasi
        Me.tsbDizionario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDizionario.Name = "tsbDizionario"
        Me.tsbDizionario.Size = New System.Drawing.Size(28, 28)
        Me.tsbDizionario.Text = "&Dizionario"
        Me.tsbDizionario.ToolTipText = "Dizionario"
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.Split.IsSplitterFixed = True
        Me.Split.Location = New System.Drawing.Point(0, 31)
        Me.Split.Name = "Split"
        Me.Split.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.dgwTraduzioni)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.AutoScroll = True
        Me.Split.Panel2.BackgroundImage = CType(resources.GetObject("Split.Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Split.Panel2.Controls.Add(Me.txtTraduzione)
        Me.Split.Panel2.Controls.Add(Me.txtItaliano)
        Me.Split.Panel2MinSize = 100
        Me.Split.Size = New System.Drawing.Size(642, 309)
        Me.Split.SplitterDistance = 199
        Me.Split.TabIndex = 4
        '
        'dgwTraduzioni
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.dgwTraduzioni.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwTraduzioni.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwTraduzioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgwTraduzioni.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgwTraduzioni.Location = New System.Drawing.Point(0, 0)
        Me.dgwTraduzioni.MultiSelect = False
        Me.dgwTraduzioni.Name = "dgwTraduzioni"
        Me.dgwTraduzioni.Size = New System.Drawing.Size(642, 199)
        Me.dgwTraduzioni.TabIndex = 3
        '
        'txtTraduzione
        '
        Me.txtTraduzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTraduzione.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTraduzione.Location = New System.Drawing.Point(12, 56)
        Me.txtTraduzione.Name = "txtTraduzione"
        Me.txtTraduzione.ReadOnly = True
        Me.txtTraduzione.Size = New System.Drawing.Size(618, 32)
        Me.txtTraduzione.TabIndex = 3
        Me.txtTraduzione.WordWrap = False
        '
        'txtItaliano
        '
        Me.txtItaliano.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItaliano.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItaliano.Location = New System.Drawing.Point(12, 12)
        Me.txtItaliano.Name = "txtItaliano"
        Me.txtItaliano.ReadOnly = True
        Me.txtItaliano.Size = New System.Drawing.Size(618, 32)
        Me.txtItaliano.TabIndex = 2
        Me.txtItaliano.WordWrap = False
        '
        'tmrAutoSave
        '
        Me.tmrAutoSave.Interval = 180000
        '
        'frmTraduzione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 364)
        Me.Controls.Add(Me.Split)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.ssStato)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(300, 400)
        Me.Name = "frmTraduzione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvveFen"
        Me.ssStato.ResumeLayout(False)
        Me.ssStato.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel2.ResumeLayout(False)
        Me.Split.Panel2.PerformLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        CType(Me.dgwTraduzioni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssStato As System.Windows.Forms.StatusStrip
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbApriDatabase As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalvaDatabase As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbImportaXml As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEsportaXml As System.Windows.Forms.ToolStripButton
    Friend WithEvents Split As System.Windows.Forms.SplitContainer
    Friend WithEvents dgwTraduzioni As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtTraduzione As System.Windows.Forms.TextBox
    Friend WithEvents txtItaliano As System.Windows.Forms.TextBox
    Friend WithEvents tmrAutoSave As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbConvalida As System.Windows.Forms.ToolStripButton
    Friend WithEvents slblMessaggi As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tscLingue As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents slblLunghezzaTestoItaliano As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slblLunghezzaTestoTradotto As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstbTrova As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbTrova As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDizionario As System.Windows.Forms.ToolStripButton
    Friend WithEvents slblRiga As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbUnione As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstbTipoTrova As System.Windows.Forms.ToolStripComboBox

End Class
