Partial Class NotesEdit
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtConverted As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pbConvert As melralin.solutions.swWindowControls.swButtonGeneric
    Friend WithEvents ipHandNotes As melralin.solutions.inkcontrols.swInkPicture
    Friend WithEvents InkToolBar1 As Leszynski.Ink.InkToolBar
    Friend WithEvents txtScreenId As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents txtNotesId As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents txtPatientId As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents txtScreenPartId As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtMiscKeyId As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents pbUpdateText As melralin.solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbType As melralin.solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel12 As melralin.solutions.swWindowControls.swLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txtConverted = New melralin.solutions.swWindowControls.swTextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ipHandNotes = New melralin.solutions.inkcontrols.swInkPicture
        Me.InkToolBar1 = New Leszynski.Ink.InkToolBar
        Me.pbConvert = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.txtNotesId = New melralin.solutions.swWindowControls.swTextBox
        Me.txtScreenId = New melralin.solutions.swWindowControls.swTextBox
        Me.txtPatientId = New melralin.solutions.swWindowControls.swTextBox
        Me.txtMiscKeyId = New melralin.solutions.swWindowControls.swTextBox
        Me.txtScreenPartId = New melralin.solutions.swWindowControls.swTextBox
        Me.pbUpdateText = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.cmbType = New melralin.solutions.swWindowControls.swComboBox
        Me.SwLabel12 = New melralin.solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbUpdateText)
        Me.pnlStandard.Controls.Add(Me.txtScreenPartId)
        Me.pnlStandard.Controls.Add(Me.txtMiscKeyId)
        Me.pnlStandard.Controls.Add(Me.txtPatientId)
        Me.pnlStandard.Controls.Add(Me.txtScreenId)
        Me.pnlStandard.Controls.Add(Me.txtNotesId)
        Me.pnlStandard.Controls.Add(Me.pbConvert)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(80, 592)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbConvert, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.txtNotesId, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.txtScreenId, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.txtPatientId, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.txtMiscKeyId, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.txtScreenPartId, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbUpdateText, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Name = "swButtonClose"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(80, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(552, 536)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtConverted)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(544, 505)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Notes"
        '
        'txtConverted
        '
        Me.txtConverted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtConverted.Location = New System.Drawing.Point(0, 0)
        Me.txtConverted.Multiline = True
        Me.txtConverted.Name = "txtConverted"
        Me.txtConverted.Size = New System.Drawing.Size(544, 505)
        Me.txtConverted.TabIndex = 0
        Me.txtConverted.Text = ""
        Me.txtConverted.Z_Val_FieldReference = Nothing
        Me.txtConverted.Z_Val_MaskEdit = ""
        Me.txtConverted.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtConverted.Z_Val_Required = False
        Me.txtConverted.Z_Val_ShowErrorIcon = False
        Me.txtConverted.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtConverted.Z_Val_ValidText = Nothing
        Me.txtConverted.ZColumnName = "converted_notes"
        Me.txtConverted.ZControlId = 0
        Me.txtConverted.ZDataType = Nothing
        Me.txtConverted.ZIsKey = False
        Me.txtConverted.ZNotesMiscKey = False
        Me.txtConverted.ZScreenPartId = 0
        Me.txtConverted.ZTableName = Nothing
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.InkToolBar1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(544, 505)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Hand Notes"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.ipHandNotes)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 34)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 471)
        Me.Panel1.TabIndex = 10
        '
        'ipHandNotes
        '
        Me.ipHandNotes.InkEnabled = False
        Me.ipHandNotes.Location = New System.Drawing.Point(8, 0)
        Me.ipHandNotes.MarginX = -2147483648
        Me.ipHandNotes.MarginY = -2147483648
        Me.ipHandNotes.Name = "ipHandNotes"
        Me.ipHandNotes.Size = New System.Drawing.Size(527, 2500)
        Me.ipHandNotes.TabIndex = 0
        Me.ipHandNotes.ZColumnName = "hand_notes"
        Me.ipHandNotes.ZControlId = 0
        Me.ipHandNotes.ZTableName = Nothing
        '
        'InkToolBar1
        '
        Me.InkToolBar1.ButtonSize = New System.Drawing.Size(31, 30)
        Me.InkToolBar1.InkPictureBinding = Me.ipHandNotes
        Me.InkToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.InkToolBar1.Name = "InkToolBar1"
        Me.InkToolBar1.Size = New System.Drawing.Size(544, 34)
        Me.InkToolBar1.TabIndex = 9
        '
        'pbConvert
        '
        Me.pbConvert.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbConvert.Location = New System.Drawing.Point(8, 184)
        Me.pbConvert.Name = "pbConvert"
        Me.pbConvert.TabIndex = 2
        Me.pbConvert.Text = "Convert"
        '
        'txtNotesId
        '
        Me.txtNotesId.Location = New System.Drawing.Point(16, 336)
        Me.txtNotesId.Name = "txtNotesId"
        Me.txtNotesId.Size = New System.Drawing.Size(48, 24)
        Me.txtNotesId.TabIndex = 3
        Me.txtNotesId.Text = ""
        Me.txtNotesId.Visible = False
        Me.txtNotesId.Z_Val_FieldReference = Nothing
        Me.txtNotesId.Z_Val_MaskEdit = ""
        Me.txtNotesId.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtNotesId.Z_Val_Required = False
        Me.txtNotesId.Z_Val_ShowErrorIcon = False
        Me.txtNotesId.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtNotesId.Z_Val_ValidText = Nothing
        Me.txtNotesId.ZColumnName = "notes_id"
        Me.txtNotesId.ZControlId = 0
        Me.txtNotesId.ZDataType = "Number"
        Me.txtNotesId.ZIsKey = True
        Me.txtNotesId.ZNotesMiscKey = False
        Me.txtNotesId.ZScreenPartId = 0
        Me.txtNotesId.ZTableName = Nothing
        '
        'txtScreenId
        '
        Me.txtScreenId.Location = New System.Drawing.Point(16, 360)
        Me.txtScreenId.Name = "txtScreenId"
        Me.txtScreenId.Size = New System.Drawing.Size(48, 24)
        Me.txtScreenId.TabIndex = 4
        Me.txtScreenId.Text = ""
        Me.txtScreenId.Visible = False
        Me.txtScreenId.Z_Val_FieldReference = Nothing
        Me.txtScreenId.Z_Val_MaskEdit = ""
        Me.txtScreenId.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtScreenId.Z_Val_Required = False
        Me.txtScreenId.Z_Val_ShowErrorIcon = False
        Me.txtScreenId.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtScreenId.Z_Val_ValidText = Nothing
        Me.txtScreenId.ZColumnName = "screen_id"
        Me.txtScreenId.ZControlId = 0
        Me.txtScreenId.ZDataType = "Number"
        Me.txtScreenId.ZIsKey = False
        Me.txtScreenId.ZNotesMiscKey = False
        Me.txtScreenId.ZScreenPartId = 0
        Me.txtScreenId.ZTableName = Nothing
        '
        'txtPatientId
        '
        Me.txtPatientId.Location = New System.Drawing.Point(16, 384)
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.Size = New System.Drawing.Size(48, 24)
        Me.txtPatientId.TabIndex = 5
        Me.txtPatientId.Text = ""
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = "patient_id"
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = "Number"
        Me.txtPatientId.ZIsKey = False
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'txtMiscKeyId
        '
        Me.txtMiscKeyId.Location = New System.Drawing.Point(16, 408)
        Me.txtMiscKeyId.Name = "txtMiscKeyId"
        Me.txtMiscKeyId.Size = New System.Drawing.Size(48, 24)
        Me.txtMiscKeyId.TabIndex = 6
        Me.txtMiscKeyId.Text = ""
        Me.txtMiscKeyId.Visible = False
        Me.txtMiscKeyId.Z_Val_FieldReference = Nothing
        Me.txtMiscKeyId.Z_Val_MaskEdit = ""
        Me.txtMiscKeyId.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtMiscKeyId.Z_Val_Required = False
        Me.txtMiscKeyId.Z_Val_ShowErrorIcon = False
        Me.txtMiscKeyId.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtMiscKeyId.Z_Val_ValidText = Nothing
        Me.txtMiscKeyId.ZColumnName = "misc_key_id"
        Me.txtMiscKeyId.ZControlId = 0
        Me.txtMiscKeyId.ZDataType = "Number"
        Me.txtMiscKeyId.ZIsKey = False
        Me.txtMiscKeyId.ZNotesMiscKey = False
        Me.txtMiscKeyId.ZScreenPartId = 0
        Me.txtMiscKeyId.ZTableName = Nothing
        '
        'txtScreenPartId
        '
        Me.txtScreenPartId.Location = New System.Drawing.Point(16, 432)
        Me.txtScreenPartId.Name = "txtScreenPartId"
        Me.txtScreenPartId.Size = New System.Drawing.Size(48, 24)
        Me.txtScreenPartId.TabIndex = 7
        Me.txtScreenPartId.Text = ""
        Me.txtScreenPartId.Visible = False
        Me.txtScreenPartId.Z_Val_FieldReference = Nothing
        Me.txtScreenPartId.Z_Val_MaskEdit = ""
        Me.txtScreenPartId.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NotSet
        Me.txtScreenPartId.Z_Val_Required = False
        Me.txtScreenPartId.Z_Val_ShowErrorIcon = False
        Me.txtScreenPartId.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NotSet
        Me.txtScreenPartId.Z_Val_ValidText = Nothing
        Me.txtScreenPartId.ZColumnName = "screen_part_id"
        Me.txtScreenPartId.ZControlId = 0
        Me.txtScreenPartId.ZDataType = "Number"
        Me.txtScreenPartId.ZIsKey = False
        Me.txtScreenPartId.ZNotesMiscKey = False
        Me.txtScreenPartId.ZScreenPartId = 0
        Me.txtScreenPartId.ZTableName = Nothing
        '
        'pbUpdateText
        '
        Me.pbUpdateText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbUpdateText.Location = New System.Drawing.Point(8, 256)
        Me.pbUpdateText.Name = "pbUpdateText"
        Me.pbUpdateText.TabIndex = 8
        Me.pbUpdateText.Text = "Update Text"
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Location = New System.Drawing.Point(144, 8)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(400, 26)
        Me.cmbType.TabIndex = 11
        Me.cmbType.ZColumnName = ""
        Me.cmbType.ZComboBoxId = 30
        Me.cmbType.ZControlId = 0
        Me.cmbType.ZDataType = "Number"
        Me.cmbType.ZIsKey = False
        Me.cmbType.ZTableName = Nothing
        '
        'SwLabel12
        '
        Me.SwLabel12.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel12.Location = New System.Drawing.Point(85, 8)
        Me.SwLabel12.Name = "SwLabel12"
        Me.SwLabel12.Size = New System.Drawing.Size(59, 24)
        Me.SwLabel12.TabIndex = 10
        Me.SwLabel12.Text = "Type:"
        Me.SwLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NotesEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(634, 592)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.SwLabel12)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "NotesEdit"
        Me.Text = "Notes"
        Me.ZTableName = "notes"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel12, 0)
        Me.Controls.SetChildIndex(Me.cmbType, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
