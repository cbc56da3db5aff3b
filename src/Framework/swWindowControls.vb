Imports System.Data.SqlClient
Imports melralin.solutions.[class].dbhelper.dbHelper
Imports melralin.solutions.globals.swglobals

Namespace Global.melralin.solutions.swWindowControls

    ' The program's own controls. A control with a ZColumnName shows that column of its screen's row.

    Public Class swButtonGeneric
        Inherits Button

        ''' <summary>
        ''' Sets the size of a new button: swfrmStandard puts Close at y 8 and Save at y 40, so with
        ''' a height of 28 there are 4 pixels between them (8 + 28 = 36).
        ''' </summary>
        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                Return New Size(64, 28)
            End Get
        End Property
    End Class

    Public Class swLabel
        Inherits Label
    End Class

    Public Class swListView
        Inherits ListView

        Private bAllowDelete As Boolean
        ''' <summary>
        ''' Made empty with each list; ZAllowDelete attaches or detaches this one menu, so items put
        ''' into it survive turning the option off and on.
        ''' </summary>
        Public ZMyContextMenu As New ContextMenu

        ' With ZAllowDelete the list has ZMyContextMenu on a right-click.
        Public Property ZAllowDelete() As Boolean
            Get
                Return bAllowDelete
            End Get
            Set(ByVal Value As Boolean)
                bAllowDelete = Value
                ' Turning the option off clears ContextMenu entirely, including a menu that was
                ' set on it directly.
                ContextMenu = If(Value, ZMyContextMenu, Nothing)
            End Set
        End Property

        Public Sub AddRow(ByVal li As ListViewItem)
            Items.Add(li)
        End Sub
    End Class

    Public Class swTextBox
        Inherits TextBox

        Public Enum RegularExpressionModes
            NotSet
        End Enum

        Public Enum ValidationModes
            NotSet
        End Enum

        ''' <summary>
        ''' A non-empty ZColumnName makes swfrmStandardSave bind Text to that column; with ZIsKey,
        ''' the box's Text, read through Val, picks the row to load, and non-numeric text gives 0.
        ''' </summary>
        Public Property ZColumnName As String
        Public Property ZControlId As Integer
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZNotesMiscKey As Boolean
        Public Property ZScreenPartId As Integer
        Public Property ZTableName As String
        Public Property Z_Val_FieldReference As Object
        Public Property Z_Val_MaskEdit As String
        Public Property Z_Val_RegExPattern As RegularExpressionModes
        Public Property Z_Val_Required As Boolean
        Public Property Z_Val_ShowErrorIcon As Boolean
        Public Property Z_Val_ValidationMode As ValidationModes
        Public Property Z_Val_ValidText As String
    End Class

    Public Class swComboBox
        Inherits ComboBox

        Public Property ZColumnName As String
        Public Property ZComboBoxId As Integer
        Public Property ZControlId As Integer
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZTableName As String

        ' Fills the list from the SQL that combo_box holds for ZComboBoxId: its first column is the
        ' value, its second the text.
        Public Sub LoadComboBox()
            ' When no combo_box row has the id, reading the field throws, and so does CStr on a
            ' NULL sql_text.
            Dim rs As SqlDataReader = ExecuteReader(gDBConnection1, CommandType.Text, "select sql_text from combo_box where combo_box_id = @id", New SqlParameter("@id", ZComboBoxId))
            rs.Read()
            Dim sSql As String = CStr(rs("sql_text"))
            ' Closed first so that the next command on gDBConnection1 does not meet an open
            ' reader.
            rs.Close()
            Dim dt As New DataTable
            rs = ExecuteReader(gDBConnection1, CommandType.Text, sSql)
            dt.Load(rs)
            rs.Close()
            ' The stored query needs at least two columns, or Columns(1) throws; for select id,
            ' name the list shows name and SelectedValue gives id.
            DisplayMember = dt.Columns(1).ColumnName
            ValueMember = dt.Columns(0).ColumnName
            DataSource = dt
        End Sub
    End Class

End Namespace
