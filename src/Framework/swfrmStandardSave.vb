Imports System.Data.SqlClient
Imports melralin.solutions.inkcontrols
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.globals.swglobals

Namespace Global.melralin.solutions.swfrmStandardSave

    ' The base of a screen that loads and saves one row of ZTableName: the row whose key column
    ' (the swTextBox with ZIsKey) holds that box's id, or a new row (bNew) when there is none.
    ' Each swTextBox and swInkPicture with a ZColumnName is bound to that column of the row.
    Public Class swfrmStandardSave
        Inherits melralin.solutions.swfrmStandard.swfrmStandard

        Friend WithEvents swButtonSave As swButtonGeneric
        Protected sTableName As String
        Protected bNew As Boolean

        Public Sub New()
            swButtonSave = New swButtonGeneric With {.Text = "Save", .Location = New Point(8, 40)}
            pnlStandard.Controls.Add(swButtonSave)
        End Sub

        Public Property ZTableName() As String
            Get
                Return sTableName
            End Get
            Set(ByVal Value As String)
                sTableName = Value
            End Set
        End Property

        ' Hooks for the screen: each returns False to stop a save.
        Public Overridable Function GetNewKey() As Boolean
            Return True
        End Function

        Public Overridable Function SaveBegin() As Boolean
            Return True
        End Function

        Public Overridable Function LoadComplete(ByVal NewForm As Boolean) As Boolean
            Return True
        End Function

        Public Overridable Function SaveComplete() As Boolean
            Return True
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim key As swTextBox = KeyBox()
            Dim adapter As New SqlDataAdapter("select * from " & sTableName & " where " & key.ZColumnName & " = @key", gDBConnection1)
            adapter.SelectCommand.Parameters.AddWithValue("@key", CInt(Val(key.Text)))
            adapter.Fill(myDataset, sTableName)
            Dim table As DataTable = myDataset.Tables(sTableName)
            bNew = table.Rows.Count = 0
            If bNew Then table.Rows.Add(table.NewRow())
            ' A binding works only once its control has a handle, which a control on a hidden tab
            ' does not have until it shows.
            For Each c As Control In BoundControls(Me)
                Dim handle As IntPtr = c.Handle
                c.DataBindings.Add(If(TypeOf c Is swInkPicture, "InkData", "Text"), myDataset, sTableName & "." & CallByName(c, "ZColumnName", CallType.Get), True)
            Next
            AddHandler table.ColumnChanged, AddressOf ColumnChanged
            MyBase.OnLoad(e)
            LoadComplete(bNew)
        End Sub

        Private Sub swButtonSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonSave.Click
            Save()
        End Sub

        ' Ends the edit and writes the row with an insert or an update of its columns that hold a
        ' value; the database fills the others.
        Public Sub Save()
            Dim manager As BindingManagerBase = BindingContext(myDataset, sTableName)
            For Each b As Binding In Bindings()
                b.WriteValue()
            Next
            manager.EndCurrentEdit()
            If Not SaveBegin() Then Exit Sub
            If bNew AndAlso Not GetNewKey() Then Exit Sub
            manager.EndCurrentEdit()
            Dim row As DataRow = CType(manager.Current, DataRowView).Row
            Dim key As String = KeyBox().ZColumnName
            Dim cmd As New SqlCommand("", gDBConnection1)
            Dim columns As New List(Of String)
            For Each column As DataColumn In row.Table.Columns
                If Not IsDBNull(row(column)) Then
                    columns.Add(column.ColumnName)
                    cmd.Parameters.AddWithValue("@" & column.ColumnName, row(column))
                End If
            Next
            If bNew Then
                cmd.CommandText = "insert into " & sTableName & " (" & String.Join(", ", columns) & ") values (@" & String.Join(", @", columns) & ")"
            Else
                cmd.CommandText = "update " & sTableName & " set " & String.Join(", ", columns.Select(Function(c) c & " = @" & c)) & " where " & key & " = @" & key
            End If
            cmd.ExecuteNonQuery()
            row.AcceptChanges()
            bNew = False
            SaveComplete()
        End Sub

        ' A value that the code puts into the row shows in the control bound to its column.
        Private Sub ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
            For Each b As Binding In Bindings().Where(Function(x) x.BindingMemberInfo.BindingField = e.Column.ColumnName)
                b.ReadValue()
            Next
        End Sub

        Private Function KeyBox() As swTextBox
            Return BoundControls(Me).OfType(Of swTextBox).First(Function(c) c.ZIsKey)
        End Function

        Private Function Bindings() As IEnumerable(Of Binding)
            Return BoundControls(Me).SelectMany(Function(c) c.DataBindings.Cast(Of Binding)())
        End Function

        Private Shared Function BoundControls(ByVal parent As Control) As IEnumerable(Of Control)
            Dim found As New List(Of Control)
            For Each c As Control In parent.Controls
                If (TypeOf c Is swTextBox OrElse TypeOf c Is swInkPicture) AndAlso CallByName(c, "ZColumnName", CallType.Get) <> "" Then found.Add(c)
                found.AddRange(BoundControls(c))
            Next
            Return found
        End Function
    End Class

End Namespace
