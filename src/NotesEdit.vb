' Edits a note tied to a patient, screen, key and screen part, typed or handwritten in ink, bound
' to one dataset row through overrides of a base form's load and save hooks. The constructor
' stores that context and, when no note id is given but a part is, looks up the existing note id.
' LoadComplete fills a new row's keys and binds the ink toolbar, or, when opened only for
' printing, copies the ink image and text to globals and closes. SaveBegin requires a type,
' GetNewKey assigns the key, and SaveComplete raises Populate.
Imports System.Data.SqlClient
Imports Microsoft.Ink
Imports melralin.solutions.[class].dbhelper.dbHelper
Imports melralin.solutions.globals
Imports melralin.solutions.globals.swglobals

Public Class NotesEdit

    Public Sub New(ByVal pnNotesId As Integer, ByVal pnPatientId As Integer, ByVal pnScreenId As Integer, ByVal pnMiscKeyId As Integer, ByVal pnScreenPartId As Integer, ByVal pCallingWindow As Control)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        NotesId = pnNotesId
        ScreenId = pnScreenId
        PatientId = pnPatientId
        MiscKeyId = pnMiscKeyId
        ScreenPartId = pnScreenPartId
        CallingWindow = pCallingWindow

        txtNotesId.Text = pnNotesId.ToString
        If pnNotesId = 0 Then
            If pnScreenPartId > 0 Then
                ' The lookup runs only for note id 0 with a part above 0; for example, part 3
                ' finds a matching note's id, and with no row txtNotesId keeps "0".
                SQL = "select notes_id from notes where screen_id = " & pnScreenId.ToString & " and patient_id = " & pnPatientId.ToString & " and misc_key_id = " & pnMiscKeyId.ToString & " and screen_part_id = " & pnScreenPartId.ToString
                dr = ExecuteReader(gDBConnection1, CommandType.Text, SQL)
                If dr.Read Then
                    txtNotesId.Text = dr.Item("notes_id")
                End If
                dr.Close()
            End If
        End If
        bSkipSettingGlobals = True

        ' With no calling window there is nothing for pbUpdateText_Click to append to, so its
        ' button is hidden.
        If pCallingWindow Is Nothing Then
            pbUpdateText.Visible = False
        End If
        cmbType.LoadComboBox()
        cmbType.SelectedValue = pnScreenPartId

    End Sub

    Private myInkCollector As InkCollector
    Private myRecognizers As Recognizers
    Private SQL As String
    Private dr As SqlDataReader
    Private PatientId As Integer
    Private NotesId As Integer
    Private ScreenId As Integer
    Private MiscKeyId As Integer
    Private ScreenPartId As Integer
    Private CallingWindow As Control
    Public bCalledForPrinting As Boolean

    Public Overrides Function GetNewKey() As Boolean
        ' SaveBegin has made sure that a type is selected.
        txtScreenPartId.Text = cmbType.SelectedValue.ToString
        ' The key comes from swglobals.GetKey and goes into the current row, and ResumeBinding
        ' refreshes the bound controls from it.
        Me.BindingContext(myDataset, Me.ZTableName).Current("notes_id") = swglobals.GetKey(Me.ZTableName, "notes_id")
        BindingContext(myDataset, sTableName).ResumeBinding()

        Return True
    End Function

    Public Overrides Function SaveBegin() As Boolean
        ' Store the type picked by the user, which may differ from the one passed in. With no
        ' type picked the note is not saved.
        If cmbType.SelectedValue Is Nothing Then
            MessageBox.Show("Please select a Type before saving the Note.")
            Return False
        End If
        Me.BindingContext(myDataset, Me.ZTableName).Current("screen_part_id") = cmbType.SelectedValue
        txtScreenPartId.Text = cmbType.SelectedValue.ToString
        Return True
    End Function

    Public Overrides Function LoadComplete(ByVal NewForm As Boolean) As Boolean

        ' A new row receives the context ids passed to the constructor and starts with empty
        ' converted text.
        If bNew Then
            txtScreenId.Text = Me.ScreenId.ToString
            txtPatientId.Text = Me.PatientId.ToString
            txtMiscKeyId.Text = Me.MiscKeyId.ToString
            txtScreenPartId.Text = Me.ScreenPartId.ToString
            Me.BindingContext(myDataset, Me.ZTableName).Current("patient_id") = Me.PatientId
            Me.BindingContext(myDataset, Me.ZTableName).Current("screen_id") = Me.ScreenId
            Me.BindingContext(myDataset, Me.ZTableName).Current("misc_key_id") = Me.MiscKeyId
            Me.BindingContext(myDataset, Me.ZTableName).Current("screen_part_id") = Me.ScreenPartId
            Me.BindingContext(myDataset, Me.ZTableName).Current(Me.txtConverted.ZColumnName) = ""
            txtConverted.Text = ""
        End If

        ' Off a tablet PC the ink overlay collects strokes, so the toolbar is bound to it, except
        ' when the form opens only for printing.
        If gRunningOnTabletPC = False And Not bCalledForPrinting Then
            InkToolBar1.InkOverlayBinding = Me.ipHandNotes._inkOverlay
        End If

        ' When printing, an image is made only if strokes exist, so gImageTmp otherwise keeps its
        ' earlier value; the text goes to gTempString1 and the form closes.
        If bCalledForPrinting Then
            If gRunningOnTabletPC = True Then
                If ipHandNotes.Ink.Strokes.Count > 0 Then
                    gImageTmp = ipHandNotes.GenerateCombinedImage
                End If
            Else
                If ipHandNotes._inkOverlay.Ink.Strokes.Count > 0 Then
                    gImageTmp = ipHandNotes.GenerateCombinedImage
                End If

            End If
            gTempString1 = txtConverted.Text
            Me.Close()
        End If

        txtConverted.Focus()

        ' Selects the passed-in part again once loading is done.
        cmbType.SelectedValue = Me.ScreenPartId
    End Function

    Public Overrides Function SaveComplete() As Boolean
        RaiseEvent Populate() 'call event using event handler
    End Function

    Private Sub pbConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbConvert.Click
        ' try with hand notes, which off a tablet PC the ink overlay collects
        Me.BindingContext(myDataset, Me.ZTableName).Current(Me.txtConverted.ZColumnName) = If(gRunningOnTabletPC, Me.ipHandNotes.Ink, Me.ipHandNotes._inkOverlay.Ink).Strokes.ToString

        BindingContext(myDataset, sTableName).ResumeBinding()
    End Sub

    Private Sub SwButtonGeneric2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BindingContext(myDataset, sTableName).SuspendBinding()
        Me.txtConverted.Text = myInkCollector.Ink.Strokes.ToString
        BindingContext(myDataset, sTableName).ResumeBinding()
    End Sub
    Private Sub pbUpdateText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbUpdateText.Click
        ' Each click appends the text again after two spaces, so repeated clicks duplicate it.
        CallingWindow.Text &= "  " & Me.txtConverted.Text
    End Sub

    ''' <summary>
    ''' Raised by SaveComplete after each save so listeners can refresh.
    ''' </summary>
    Public Event Populate()
End Class
