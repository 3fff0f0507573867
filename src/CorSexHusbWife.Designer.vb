<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CorSexHusbWife
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CorSexHusbWife))
    Me.grpGedDatei = New System.Windows.Forms.GroupBox()
    Me.cmdFiNaUp = New System.Windows.Forms.Button()
    Me.cmdWinMerge = New System.Windows.Forms.Button()
    Me.cmdSave = New System.Windows.Forms.Button()
    Me.cmdEditTxtN = New System.Windows.Forms.Button()
    Me.lblGedFileNew = New System.Windows.Forms.Label()
    Me.lblGedNeu = New System.Windows.Forms.Label()
    Me.cmdTxtGedEdit = New System.Windows.Forms.Button()
    Me.txtGedDatei = New System.Windows.Forms.TextBox()
    Me.cmdGedLade = New System.Windows.Forms.Button()
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
    Me.tssLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tssLabelB = New System.Windows.Forms.ToolStripStatusLabel()
    Me.cmdStart = New System.Windows.Forms.Button()
    Me.lblCopyR = New System.Windows.Forms.Label()
    Me.cmdClose = New System.Windows.Forms.Button()
    Me.lblVersion = New System.Windows.Forms.Label()
    Me.lblExplain1 = New System.Windows.Forms.Label()
    Me.fileLade = New System.Windows.Forms.OpenFileDialog()
    Me.cmdEditLog = New System.Windows.Forms.Button()
    Me.TabMain = New System.Windows.Forms.TabControl()
    Me.tabBase = New System.Windows.Forms.TabPage()
    Me.grpFinding = New System.Windows.Forms.GroupBox()
    Me.chkAutoNext = New System.Windows.Forms.CheckBox()
    Me.lblOk = New System.Windows.Forms.Label()
    Me.lblStillOpen = New System.Windows.Forms.Label()
    Me.lstFinding = New System.Windows.Forms.ListBox()
    Me.lblTotalFound = New System.Windows.Forms.Label()
    Me.grpOtion = New System.Windows.Forms.GroupBox()
    Me.pnlConv = New System.Windows.Forms.Panel()
    Me.cmdModW = New System.Windows.Forms.Button()
    Me.cmdModH = New System.Windows.Forms.Button()
    Me.cmdHW = New System.Windows.Forms.Button()
    Me.cmdNext = New System.Windows.Forms.Button()
    Me.lblExplain2 = New System.Windows.Forms.Label()
    Me.tabExpl = New System.Windows.Forms.TabPage()
    Me.lblGenExpl24 = New System.Windows.Forms.Label()
    Me.lblTitel = New System.Windows.Forms.Label()
    Me.cmdNeu = New System.Windows.Forms.Button()
    Me.cmdInfo = New System.Windows.Forms.Button()
    Me.fbdGedFldr = New System.Windows.Forms.FolderBrowserDialog()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.prbMain = New System.Windows.Forms.ProgressBar()
    Me.cmdHilfe = New System.Windows.Forms.Button()
    Me.grpGedDatei.SuspendLayout()
    Me.StatusStrip1.SuspendLayout()
    Me.TabMain.SuspendLayout()
    Me.tabBase.SuspendLayout()
    Me.grpFinding.SuspendLayout()
    Me.grpOtion.SuspendLayout()
    Me.pnlConv.SuspendLayout()
    Me.tabExpl.SuspendLayout()
    Me.SuspendLayout()
    '
    'grpGedDatei
    '
    Me.grpGedDatei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpGedDatei.Controls.Add(Me.cmdFiNaUp)
    Me.grpGedDatei.Controls.Add(Me.cmdWinMerge)
    Me.grpGedDatei.Controls.Add(Me.cmdSave)
    Me.grpGedDatei.Controls.Add(Me.cmdEditTxtN)
    Me.grpGedDatei.Controls.Add(Me.lblGedFileNew)
    Me.grpGedDatei.Controls.Add(Me.lblGedNeu)
    Me.grpGedDatei.Controls.Add(Me.cmdTxtGedEdit)
    Me.grpGedDatei.Controls.Add(Me.txtGedDatei)
    Me.grpGedDatei.Controls.Add(Me.cmdGedLade)
    Me.grpGedDatei.ForeColor = System.Drawing.SystemColors.Highlight
    Me.grpGedDatei.Location = New System.Drawing.Point(12, 76)
    Me.grpGedDatei.Name = "grpGedDatei"
    Me.grpGedDatei.Size = New System.Drawing.Size(580, 80)
    Me.grpGedDatei.TabIndex = 11
    Me.grpGedDatei.TabStop = False
    Me.grpGedDatei.Text = "Processing the ged-file"
    '
    'cmdFiNaUp
    '
    Me.cmdFiNaUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdFiNaUp.Image = CType(resources.GetObject("cmdFiNaUp.Image"), System.Drawing.Image)
    Me.cmdFiNaUp.Location = New System.Drawing.Point(444, 51)
    Me.cmdFiNaUp.Name = "cmdFiNaUp"
    Me.cmdFiNaUp.Size = New System.Drawing.Size(20, 20)
    Me.cmdFiNaUp.TabIndex = 14
    Me.cmdFiNaUp.UseVisualStyleBackColor = True
    '
    'cmdWinMerge
    '
    Me.cmdWinMerge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdWinMerge.Image = CType(resources.GetObject("cmdWinMerge.Image"), System.Drawing.Image)
    Me.cmdWinMerge.Location = New System.Drawing.Point(508, 15)
    Me.cmdWinMerge.Name = "cmdWinMerge"
    Me.cmdWinMerge.Size = New System.Drawing.Size(22, 22)
    Me.cmdWinMerge.TabIndex = 13
    Me.cmdWinMerge.UseVisualStyleBackColor = True
    '
    'cmdSave
    '
    Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSave.Location = New System.Drawing.Point(471, 49)
    Me.cmdSave.Name = "cmdSave"
    Me.cmdSave.Size = New System.Drawing.Size(58, 24)
    Me.cmdSave.TabIndex = 12
    Me.cmdSave.Text = "Save"
    Me.cmdSave.UseVisualStyleBackColor = True
    '
    'cmdEditTxtN
    '
    Me.cmdEditTxtN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdEditTxtN.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdEditTxtN.Location = New System.Drawing.Point(536, 49)
    Me.cmdEditTxtN.Name = "cmdEditTxtN"
    Me.cmdEditTxtN.Size = New System.Drawing.Size(35, 24)
    Me.cmdEditTxtN.TabIndex = 11
    Me.cmdEditTxtN.Text = "Edit"
    Me.cmdEditTxtN.UseVisualStyleBackColor = True
    '
    'lblGedFileNew
    '
    Me.lblGedFileNew.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblGedFileNew.Location = New System.Drawing.Point(24, 56)
    Me.lblGedFileNew.Name = "lblGedFileNew"
    Me.lblGedFileNew.Size = New System.Drawing.Size(411, 16)
    Me.lblGedFileNew.TabIndex = 10
    Me.lblGedFileNew.Text = "..."
    '
    'lblGedNeu
    '
    Me.lblGedNeu.AutoSize = True
    Me.lblGedNeu.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblGedNeu.Location = New System.Drawing.Point(16, 40)
    Me.lblGedNeu.Name = "lblGedNeu"
    Me.lblGedNeu.Size = New System.Drawing.Size(118, 13)
    Me.lblGedNeu.TabIndex = 9
    Me.lblGedNeu.Text = "Modified file - saved as:"
    '
    'cmdTxtGedEdit
    '
    Me.cmdTxtGedEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdTxtGedEdit.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdTxtGedEdit.Location = New System.Drawing.Point(536, 14)
    Me.cmdTxtGedEdit.Name = "cmdTxtGedEdit"
    Me.cmdTxtGedEdit.Size = New System.Drawing.Size(35, 24)
    Me.cmdTxtGedEdit.TabIndex = 8
    Me.cmdTxtGedEdit.Text = "&Edit"
    Me.cmdTxtGedEdit.UseVisualStyleBackColor = True
    '
    'txtGedDatei
    '
    Me.txtGedDatei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtGedDatei.Location = New System.Drawing.Point(13, 15)
    Me.txtGedDatei.Name = "txtGedDatei"
    Me.txtGedDatei.ReadOnly = True
    Me.txtGedDatei.Size = New System.Drawing.Size(453, 20)
    Me.txtGedDatei.TabIndex = 3
    Me.txtGedDatei.TabStop = False
    Me.txtGedDatei.WordWrap = False
    '
    'cmdGedLade
    '
    Me.cmdGedLade.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdGedLade.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdGedLade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdGedLade.Image = CType(resources.GetObject("cmdGedLade.Image"), System.Drawing.Image)
    Me.cmdGedLade.Location = New System.Drawing.Point(477, 14)
    Me.cmdGedLade.Name = "cmdGedLade"
    Me.cmdGedLade.Size = New System.Drawing.Size(23, 24)
    Me.cmdGedLade.TabIndex = 0
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssLabel, Me.tssLabelB})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 390)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(634, 22)
    Me.StatusStrip1.TabIndex = 60
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'tssLabel
    '
    Me.tssLabel.Name = "tssLabel"
    Me.tssLabel.Size = New System.Drawing.Size(0, 17)
    '
    'tssLabelB
    '
    Me.tssLabelB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
    Me.tssLabelB.Name = "tssLabelB"
    Me.tssLabelB.Size = New System.Drawing.Size(62, 17)
    Me.tssLabelB.Text = "Message1"
    Me.tssLabelB.Visible = False
    '
    'cmdStart
    '
    Me.cmdStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdStart.Location = New System.Drawing.Point(220, 342)
    Me.cmdStart.Name = "cmdStart"
    Me.cmdStart.Size = New System.Drawing.Size(100, 24)
    Me.cmdStart.TabIndex = 55
    Me.cmdStart.Text = "&Start"
    '
    'lblCopyR
    '
    Me.lblCopyR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblCopyR.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCopyR.Location = New System.Drawing.Point(4, 371)
    Me.lblCopyR.Name = "lblCopyR"
    Me.lblCopyR.Size = New System.Drawing.Size(161, 16)
    Me.lblCopyR.TabIndex = 59
    Me.lblCopyR.Text = "©  Mitavik Obderia,  2015-2021"
    Me.lblCopyR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdClose
    '
    Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdClose.Location = New System.Drawing.Point(529, 342)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(80, 24)
    Me.cmdClose.TabIndex = 57
    Me.cmdClose.Text = "&Close"
    Me.cmdClose.UseVisualStyleBackColor = True
    '
    'lblVersion
    '
    Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblVersion.Location = New System.Drawing.Point(495, 371)
    Me.lblVersion.Name = "lblVersion"
    Me.lblVersion.Size = New System.Drawing.Size(136, 16)
    Me.lblVersion.TabIndex = 58
    Me.lblVersion.Text = "Version:"
    Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblExplain1
    '
    Me.lblExplain1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblExplain1.Location = New System.Drawing.Point(12, 12)
    Me.lblExplain1.Name = "lblExplain1"
    Me.lblExplain1.Size = New System.Drawing.Size(581, 39)
    Me.lblExplain1.TabIndex = 62
    Me.lblExplain1.Text = "The program checks for every FAM record the HUSB and WIFE references and their st" & _
    "ored SEX value and allows a correction of the SEX resp. the change of the HUSB vs" & _
    " WIFE reference."
    '
    'cmdEditLog
    '
    Me.cmdEditLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdEditLog.Location = New System.Drawing.Point(420, 342)
    Me.cmdEditLog.Name = "cmdEditLog"
    Me.cmdEditLog.Size = New System.Drawing.Size(63, 24)
    Me.cmdEditLog.TabIndex = 63
    Me.cmdEditLog.Text = "Edit &Log"
    Me.cmdEditLog.UseVisualStyleBackColor = True
    '
    'TabMain
    '
    Me.TabMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TabMain.Controls.Add(Me.tabBase)
    Me.TabMain.Controls.Add(Me.tabExpl)
    Me.TabMain.Location = New System.Drawing.Point(12, 33)
    Me.TabMain.Name = "TabMain"
    Me.TabMain.SelectedIndex = 0
    Me.TabMain.Size = New System.Drawing.Size(612, 300)
    Me.TabMain.TabIndex = 64
    '
    'tabBase
    '
    Me.tabBase.BackColor = System.Drawing.SystemColors.Control
    Me.tabBase.Controls.Add(Me.grpFinding)
    Me.tabBase.Controls.Add(Me.grpOtion)
    Me.tabBase.Controls.Add(Me.lblExplain2)
    Me.tabBase.Controls.Add(Me.lblExplain1)
    Me.tabBase.Controls.Add(Me.grpGedDatei)
    Me.tabBase.Location = New System.Drawing.Point(4, 22)
    Me.tabBase.Name = "tabBase"
    Me.tabBase.Padding = New System.Windows.Forms.Padding(3)
    Me.tabBase.Size = New System.Drawing.Size(604, 274)
    Me.tabBase.TabIndex = 0
    Me.tabBase.Text = " Base data "
    '
    'grpFinding
    '
    Me.grpFinding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpFinding.Controls.Add(Me.chkAutoNext)
    Me.grpFinding.Controls.Add(Me.lblOk)
    Me.grpFinding.Controls.Add(Me.lblStillOpen)
    Me.grpFinding.Controls.Add(Me.lstFinding)
    Me.grpFinding.Controls.Add(Me.lblTotalFound)
    Me.grpFinding.ForeColor = System.Drawing.SystemColors.Highlight
    Me.grpFinding.Location = New System.Drawing.Point(12, 158)
    Me.grpFinding.Name = "grpFinding"
    Me.grpFinding.Size = New System.Drawing.Size(356, 108)
    Me.grpFinding.TabIndex = 63
    Me.grpFinding.TabStop = False
    Me.grpFinding.Text = "Findings"
    '
    'chkAutoNext
    '
    Me.chkAutoNext.AutoSize = True
    Me.chkAutoNext.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAutoNext.Location = New System.Drawing.Point(251, 16)
    Me.chkAutoNext.Name = "chkAutoNext"
    Me.chkAutoNext.Size = New System.Drawing.Size(99, 17)
    Me.chkAutoNext.TabIndex = 15
    Me.chkAutoNext.Text = "Ok = Auto Next"
    Me.chkAutoNext.UseVisualStyleBackColor = True
    '
    'lblOk
    '
    Me.lblOk.AutoSize = True
    Me.lblOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOk.ForeColor = System.Drawing.Color.Green
    Me.lblOk.Location = New System.Drawing.Point(323, 31)
    Me.lblOk.Name = "lblOk"
    Me.lblOk.Size = New System.Drawing.Size(23, 13)
    Me.lblOk.TabIndex = 14
    Me.lblOk.Text = "Ok"
    Me.lblOk.Visible = False
    '
    'lblStillOpen
    '
    Me.lblStillOpen.AutoSize = True
    Me.lblStillOpen.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblStillOpen.Location = New System.Drawing.Point(10, 31)
    Me.lblStillOpen.Name = "lblStillOpen"
    Me.lblStillOpen.Size = New System.Drawing.Size(71, 13)
    Me.lblStillOpen.TabIndex = 13
    Me.lblStillOpen.Text = "Still open: yyy"
    '
    'lstFinding
    '
    Me.lstFinding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstFinding.FormattingEnabled = True
    Me.lstFinding.Items.AddRange(New Object() {"FAM @F987654@", "HUSB @I12345678@  [ Vorname / Nachname ]  -> SEX F", "WIFE @I12345678@  [ Vorname / Nachname ]  -> SEX M"})
    Me.lstFinding.Location = New System.Drawing.Point(12, 50)
    Me.lstFinding.Name = "lstFinding"
    Me.lstFinding.Size = New System.Drawing.Size(334, 43)
    Me.lstFinding.TabIndex = 12
    '
    'lblTotalFound
    '
    Me.lblTotalFound.AutoSize = True
    Me.lblTotalFound.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTotalFound.Location = New System.Drawing.Point(10, 16)
    Me.lblTotalFound.Name = "lblTotalFound"
    Me.lblTotalFound.Size = New System.Drawing.Size(144, 13)
    Me.lblTotalFound.TabIndex = 10
    Me.lblTotalFound.Text = "Total Differences foung: xxxx"
    '
    'grpOtion
    '
    Me.grpOtion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpOtion.Controls.Add(Me.pnlConv)
    Me.grpOtion.Controls.Add(Me.cmdNext)
    Me.grpOtion.ForeColor = System.Drawing.SystemColors.Highlight
    Me.grpOtion.Location = New System.Drawing.Point(377, 158)
    Me.grpOtion.Name = "grpOtion"
    Me.grpOtion.Size = New System.Drawing.Size(215, 108)
    Me.grpOtion.TabIndex = 63
    Me.grpOtion.TabStop = False
    Me.grpOtion.Text = "Options for the conversion"
    '
    'pnlConv
    '
    Me.pnlConv.Controls.Add(Me.cmdModW)
    Me.pnlConv.Controls.Add(Me.cmdModH)
    Me.pnlConv.Controls.Add(Me.cmdHW)
    Me.pnlConv.Enabled = False
    Me.pnlConv.Location = New System.Drawing.Point(7, 15)
    Me.pnlConv.Name = "pnlConv"
    Me.pnlConv.Size = New System.Drawing.Size(137, 85)
    Me.pnlConv.TabIndex = 60
    '
    'cmdModW
    '
    Me.cmdModW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdModW.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdModW.Location = New System.Drawing.Point(3, 57)
    Me.cmdModW.Name = "cmdModW"
    Me.cmdModW.Size = New System.Drawing.Size(130, 24)
    Me.cmdModW.TabIndex = 58
    Me.cmdModW.Text = "Change SEX of WIFE"
    '
    'cmdModH
    '
    Me.cmdModH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdModH.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdModH.Location = New System.Drawing.Point(3, 29)
    Me.cmdModH.Name = "cmdModH"
    Me.cmdModH.Size = New System.Drawing.Size(130, 24)
    Me.cmdModH.TabIndex = 57
    Me.cmdModH.Text = "Change SEX of HUSB"
    '
    'cmdHW
    '
    Me.cmdHW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdHW.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdHW.Location = New System.Drawing.Point(3, 1)
    Me.cmdHW.Name = "cmdHW"
    Me.cmdHW.Size = New System.Drawing.Size(130, 24)
    Me.cmdHW.TabIndex = 56
    Me.cmdHW.Text = "HUSB <> WIFE"
    '
    'cmdNext
    '
    Me.cmdNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdNext.Location = New System.Drawing.Point(146, 72)
    Me.cmdNext.Name = "cmdNext"
    Me.cmdNext.Size = New System.Drawing.Size(60, 24)
    Me.cmdNext.TabIndex = 59
    Me.cmdNext.Text = "Next"
    '
    'lblExplain2
    '
    Me.lblExplain2.AutoSize = True
    Me.lblExplain2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblExplain2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblExplain2.Location = New System.Drawing.Point(12, 57)
    Me.lblExplain2.Name = "lblExplain2"
    Me.lblExplain2.Size = New System.Drawing.Size(331, 13)
    Me.lblExplain2.TabIndex = 64
    Me.lblExplain2.Text = "There is no checking of structural, syntax or data errors !"
    '
    'tabExpl
    '
    Me.tabExpl.BackColor = System.Drawing.SystemColors.Control
    Me.tabExpl.Controls.Add(Me.lblGenExpl24)
    Me.tabExpl.Location = New System.Drawing.Point(4, 22)
    Me.tabExpl.Name = "tabExpl"
    Me.tabExpl.Size = New System.Drawing.Size(604, 274)
    Me.tabExpl.TabIndex = 4
    Me.tabExpl.Text = " Explanation "
    '
    'lblGenExpl24
    '
    Me.lblGenExpl24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblGenExpl24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGenExpl24.Location = New System.Drawing.Point(16, 16)
    Me.lblGenExpl24.Name = "lblGenExpl24"
    Me.lblGenExpl24.Size = New System.Drawing.Size(576, 29)
    Me.lblGenExpl24.TabIndex = 68
    Me.lblGenExpl24.Text = "No checking of the syntax and data errors of the ged-file will be done ! " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The ""G" & _
    "SP Analysis- and Validation-Programs"" will help you."
    '
    'lblTitel
    '
    Me.lblTitel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitel.ForeColor = System.Drawing.SystemColors.Highlight
    Me.lblTitel.Location = New System.Drawing.Point(8, 6)
    Me.lblTitel.Name = "lblTitel"
    Me.lblTitel.Size = New System.Drawing.Size(620, 20)
    Me.lblTitel.TabIndex = 93
    Me.lblTitel.Text = "Checks SEX of HUSB and WIFE and allows Corrections"
    Me.lblTitel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'cmdNeu
    '
    Me.cmdNeu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdNeu.Location = New System.Drawing.Point(73, 342)
    Me.cmdNeu.Name = "cmdNeu"
    Me.cmdNeu.Size = New System.Drawing.Size(48, 24)
    Me.cmdNeu.TabIndex = 94
    Me.cmdNeu.Text = "&New"
    Me.cmdNeu.UseVisualStyleBackColor = True
    '
    'cmdInfo
    '
    Me.cmdInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdInfo.FlatAppearance.BorderSize = 0
    Me.cmdInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdInfo.Location = New System.Drawing.Point(133, 344)
    Me.cmdInfo.Margin = New System.Windows.Forms.Padding(0)
    Me.cmdInfo.Name = "cmdInfo"
    Me.cmdInfo.Size = New System.Drawing.Size(34, 20)
    Me.cmdInfo.TabIndex = 95
    Me.cmdInfo.Text = "Info"
    Me.cmdInfo.UseVisualStyleBackColor = True
    '
    'ToolTip1
    '
    Me.ToolTip1.AutomaticDelay = 400
    Me.ToolTip1.AutoPopDelay = 10000
    Me.ToolTip1.InitialDelay = 100
    Me.ToolTip1.ReshowDelay = 80
    '
    'prbMain
    '
    Me.prbMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.prbMain.Location = New System.Drawing.Point(400, 394)
    Me.prbMain.Name = "prbMain"
    Me.prbMain.Size = New System.Drawing.Size(232, 16)
    Me.prbMain.TabIndex = 96
    Me.prbMain.Visible = False
    '
    'cmdHilfe
    '
    Me.cmdHilfe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdHilfe.Image = CType(resources.GetObject("cmdHilfe.Image"), System.Drawing.Image)
    Me.cmdHilfe.Location = New System.Drawing.Point(27, 342)
    Me.cmdHilfe.Name = "cmdHilfe"
    Me.cmdHilfe.Size = New System.Drawing.Size(28, 24)
    Me.cmdHilfe.TabIndex = 112
    Me.cmdHilfe.UseVisualStyleBackColor = True
    '
    'CorSexHusbWife
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(634, 412)
    Me.Controls.Add(Me.cmdHilfe)
    Me.Controls.Add(Me.prbMain)
    Me.Controls.Add(Me.cmdInfo)
    Me.Controls.Add(Me.cmdNeu)
    Me.Controls.Add(Me.lblTitel)
    Me.Controls.Add(Me.TabMain)
    Me.Controls.Add(Me.cmdEditLog)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.cmdStart)
    Me.Controls.Add(Me.lblCopyR)
    Me.Controls.Add(Me.cmdClose)
    Me.Controls.Add(Me.lblVersion)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimumSize = New System.Drawing.Size(650, 450)
    Me.Name = "CorSexHusbWife"
    Me.Text = "GSP Special - CorSexHusbWife"
    Me.grpGedDatei.ResumeLayout(False)
    Me.grpGedDatei.PerformLayout()
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    Me.TabMain.ResumeLayout(False)
    Me.tabBase.ResumeLayout(False)
    Me.tabBase.PerformLayout()
    Me.grpFinding.ResumeLayout(False)
    Me.grpFinding.PerformLayout()
    Me.grpOtion.ResumeLayout(False)
    Me.pnlConv.ResumeLayout(False)
    Me.tabExpl.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents grpGedDatei As System.Windows.Forms.GroupBox                   'Gedcom File
  Friend WithEvents cmdTxtGedEdit As System.Windows.Forms.Button
  Friend WithEvents txtGedDatei As System.Windows.Forms.TextBox
  Friend WithEvents cmdGedLade As System.Windows.Forms.Button
  Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
  Friend WithEvents tssLabel As ToolStripStatusLabel
  Friend WithEvents cmdStart As Button
  Friend WithEvents lblCopyR As Label
  Friend WithEvents cmdClose As Button
  Friend WithEvents lblVersion As Label
  Friend WithEvents lblExplain1 As Label
  Friend WithEvents fileLade As OpenFileDialog
  Friend WithEvents cmdEditLog As Button
  Friend WithEvents tssLabelB As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents TabMain As System.Windows.Forms.TabControl
  Friend WithEvents tabBase As System.Windows.Forms.TabPage
  Friend WithEvents lblTitel As Label
  Friend WithEvents grpOtion As System.Windows.Forms.GroupBox
  Friend WithEvents cmdNeu As System.Windows.Forms.Button
  Friend WithEvents cmdInfo As Button
  Friend WithEvents tabExpl As System.Windows.Forms.TabPage
  Friend WithEvents lblExplain2 As Label
  Friend WithEvents fbdGedFldr As FolderBrowserDialog
  Friend WithEvents ToolTip1 As ToolTip
  Friend WithEvents prbMain As ProgressBar
  Friend WithEvents lblTotalFound As Label
  Friend WithEvents cmdEditTxtN As Button
  Friend WithEvents lblGedFileNew As Label
  Friend WithEvents lblGedNeu As Label
  Friend WithEvents grpFinding As GroupBox
  Friend WithEvents lblStillOpen As Label
  Friend WithEvents lstFinding As ListBox
  Friend WithEvents cmdNext As Button
  Friend WithEvents cmdModW As Button
  Friend WithEvents cmdModH As Button
  Friend WithEvents cmdHW As Button
  Friend WithEvents cmdSave As Button
  Friend WithEvents pnlConv As Panel
  Friend WithEvents lblOk As Label
  Friend WithEvents chkAutoNext As CheckBox
  Friend WithEvents cmdWinMerge As Button
  Friend WithEvents cmdFiNaUp As Button
  Friend WithEvents cmdHilfe As Button
  Friend WithEvents lblGenExpl24 As Label

End Class
