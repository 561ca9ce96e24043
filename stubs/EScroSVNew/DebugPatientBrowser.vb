' Stand-in for the framework library EScroSVNew (the maker's, not to be had): a window over the
' main form's RcData for debugging -- pick a table, optionally narrow it to one patient key.
Namespace EScroSVNew

    Public Class DebugPatientBrowser
        Inherits Form

        Private ReadOnly TableList As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
        Private ReadOnly KeyBox As New TextBox With {.Width = 160}
        Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

        Public Sub New()
            Me.New("Triggers")
        End Sub

        ''' <summary>The browser opened on one table (the Debug table after a node's Debug).</summary>
        Friend Sub New(ByVal tableName As String)
            Text = "Patient browser"
            Size = New Size(900, 500)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            bar.Controls.AddRange(New Control() {New Label With {.Text = "Table", .AutoSize = True}, TableList, New Label With {.Text = "Patient key", .AutoSize = True}, KeyBox})
            Controls.AddRange(New Control() {Grid, bar})
            For Each table As DataTable In SVToolMain.MainForm.RcData.Tables
                TableList.Items.Add(table.TableName)
            Next
            AddHandler TableList.SelectedIndexChanged, AddressOf ShowRows
            AddHandler KeyBox.TextChanged, AddressOf ShowRows
            TableList.SelectedItem = tableName
        End Sub

        Private Sub ShowRows(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As New DataView(SVToolMain.MainForm.RcData.Tables(CStr(TableList.SelectedItem)))
            If KeyBox.Text <> "" AndAlso view.Table.Columns.Contains("PatientKey") Then view.RowFilter = "PatientKey = '" & KeyBox.Text.Replace("'", "''") & "'"
            Grid.DataSource = view
        End Sub
    End Class

End Namespace
