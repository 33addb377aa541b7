''' <summary>
''' The program's first window: logs in to the SYTEVO database and picks the workbook that Form1
''' imports.
''' </summary>
Public Class LoginForm1
    ''' <summary>
    ''' The connection string of App.config with the user name and password added.
    ''' </summary>
    Public Cs As String
    ''' <summary>
    ''' The path of the workbook to import.
    ''' </summary>
    Public NFile As String

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Cs = New MySqlConnectionStringBuilder(Configuration.ConfigurationManager.ConnectionStrings("SYTEVO").ConnectionString) With {
            .UserID = UsernameTextBox.Text, .Password = PasswordTextBox.Text}.ConnectionString
        Try
            Using Connection As New MySqlConnection(Cs)
                Connection.Open()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Внимание!")
            Exit Sub
        End Try

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            NFile = OpenFileDialog1.FileName
            Form1.Show()
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

End Class
