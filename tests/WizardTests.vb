''' <summary>
''' Drives the program from LoginForm1 through Form1's own buttons and pickers, against the SYTEVO
''' database that .ci/run prepares. Each test starts with one owner, "Иванов Иван", holding plot "5".
''' </summary>
Public Class WizardTests
    Implements IDisposable

    ''' <summary>
    ''' The same account signs in through LoginForm1 in OpenBook and opens the test's own connection
    ''' in Sql, so LoginHandsConnectionAndWorkbookToWizard can look for "User ID=sytevo" in the
    ''' connection string the login builds.
    ''' </summary>
    Const User = "sytevo"
    Const Password = "sytevo"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this reset runs before every test. Plots are
    ''' deleted before owners so that no plot is left holding the IdHoz of an owner that is gone.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM Ucastki")
        Sql("DELETE FROM Hozjain")
        Sql("INSERT INTO Hozjain (FIO) VALUES (?)", "Иванов Иван")
        ' INSERT … SELECT takes its Id from every Hozjain row, and the table holds exactly one row
        ' at this point, so exactly one plot "5" is added for that owner.
        Sql("INSERT INTO Ucastki (NomUc, IdHoz) SELECT ?, Id FROM Hozjain", "5")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies OpenForms first, because disposing a form takes it out of the collection
        ' while the loop is still walking it.
        For Each Window In Application.OpenForms.Cast(Of Form).ToList()
            Window.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Runs Query, with Values in place of its ? marks, on the test's own connection and gives
    ''' each row's columns joined by "|".
    ''' </summary>
    Private Shared Function Sql(Query As String, ParamArray Values() As Object) As List(Of String)
        Dim Rows As New List(Of String)
        Using Connection As New MySqlConnection($"Server=localhost;Database=SYTEVO;User Id={User};Password={Password}"),
              Command As New MySqlCommand(Query, Connection)
            For Each Value In Values
                Command.Parameters.Add(New MySqlParameter With {.Value = Value})
            Next
            Connection.Open()
            Using Reader = Command.ExecuteReader()
                While Reader.Read()
                    ' Gives one string per row, so a DELETE or an INSERT gives an empty list; a
                    ' row of NomUc "5" and FIO "Иванов Иван" becomes "5|Иванов Иван".
                    Rows.Add(String.Join("|", Enumerable.Range(0, Reader.FieldCount).Select(Function(i) Reader(i))))
                End While
            End Using
        End Using
        Return Rows
    End Function

    Private Shared Function Plots() As List(Of String)
        ' The rows come back in the database's text order of NomUc, so "10" comes before "5", as
        ' the expected list in StepFiveWritesNewOwnersAndPlotsThenCloses shows.
        Return Sql("SELECT NomUc, FIO FROM Ucastki JOIN Hozjain ON IdHoz = Hozjain.Id ORDER BY NomUc")
    End Function

    ''' <summary>
    ''' Answers the next modal window (message box, file dialog, input box) from inside its own
    ''' message loop, as a user would.
    ''' </summary>
    Private Shared Sub WhenModal(Answer As Action(Of Form))
        ' A Forms timer ticks on the UI thread, and its ticks are still handled inside a modal
        ' window's message loop. It must be started before the click that opens the window,
        ' because PerformClick does not return until that window closes. It is disposed before
        ' Answer runs, so it answers one window only.
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick,
            Sub()
                Dim Modal = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                If Modal IsNot Nothing Then
                    Ticker.Dispose()
                    Answer(Modal)
                End If
            End Sub
        Ticker.Start()
    End Sub

    Private Shared Function Form1Shown() As XLSXtoBD.Form1
        ' SingleOrDefault gives Nothing when no wizard is open and throws when more than one is
        ' open.
        Return Application.OpenForms.OfType(Of XLSXtoBD.Form1).SingleOrDefault()
    End Function

    ''' <summary>
    ''' Logs in on the program's first form, picks Book in the file dialog and gives the wizard
    ''' that opens.
    ''' </summary>
    Private Shared Function OpenBook(Book As String) As XLSXtoBD.Form1
        Dim Login = XLSXtoBD.My.MyProject.Forms.LoginForm1
        Login.Show()
        Login.UsernameTextBox.Text = User
        Login.PasswordTextBox.Text = Password
        ' The path is set before OK is clicked, so accepting the dialog unchanged hands this
        ' workbook to OK_Click as NFile.
        Login.OpenFileDialog1.FileName = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", Book)
        ' The file dialog is shown modally from inside OK_Click, so the answer is queued before
        ' the click.
        WhenModal(Sub(Dialog) Dialog.AcceptButton.PerformClick())
        Login.OK.PerformClick()
        Return Form1Shown()
    End Function

    ''' <summary>
    ''' Opens FourSheets.xlsx, deletes its heading row at step 1 and clicks "Дальше" up to Etap.
    ''' </summary>
    Private Shared Function AtStep(Etap As Integer) As XLSXtoBD.Form1
        Dim Wizard = OpenBook("FourSheets.xlsx")
        Wizard.DGExcel.Rows.RemoveAt(0)
        ' Next is clicked Etap − 1 times, so AtStep(4) clicks it three times. The heading row is
        ' deleted first, so every later step works without it.
        For i = 2 To Etap
            Wizard.BNext.PerformClick()
        Next
        Return Wizard
    End Function

    Private Shared Function Column(Grid As DataGridView, Index As Integer) As String()
        ' CStr leaves an empty cell as Nothing, which the expected arrays use for rows that have
        ' no value.
        Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(Row) CStr(Row.Cells(Index).Value)).ToArray()
    End Function

    <Fact>
    Sub LoginHandsConnectionAndWorkbookToWizard()
        Dim Login = XLSXtoBD.My.MyProject.Forms.LoginForm1
        Dim Wizard = OpenBook("FourSheets.xlsx")
        ' OK_Click closes the login form after showing Form1, and closing a form shown without
        ' ShowDialog disposes it.
        Assert.True(Login.IsDisposed)
        Assert.Contains("User ID=sytevo", Login.Cs)
        Assert.EndsWith("FourSheets.xlsx", Login.NFile)
        Assert.Equal(Login.Cs, Wizard.HozjainTableAdapter.Connection.ConnectionString)
    End Sub

    <Fact>
    Sub RefusedLoginIsToldAndFormStaysThenCancelCloses()
        Dim Told As String = Nothing
        Dim Login = XLSXtoBD.My.MyProject.Forms.LoginForm1
        Login.Show()
        Login.UsernameTextBox.Text = User
        Login.PasswordTextBox.Text = "wrong"
        WhenModal(Sub(Box)
                      Told = Box.Text
                      Box.Close()
                  End Sub)
        ' A wrong password makes Connection.Open throw, so OK_Click shows the message and exits
        ' before the file dialog. The form stays visible and Form1 is never shown.
        Login.OK.PerformClick()
        Assert.Equal("Внимание!", Told)
        Assert.True(Login.Visible)
        Assert.Null(Form1Shown)
        Login.Cancel.PerformClick()
        Assert.True(Login.IsDisposed)
    End Sub

    <Fact>
    Sub LoadsSheetThreeTrimmedUpToSixColumns()
        Dim Wizard = OpenBook("FourSheets.xlsx")
        Assert.Equal(3D, Wizard.NumList.Value)
        ' Column 0 holds sheet row numbers 1 to 9, and row 0 holds the sheet's first row, with
        ' column 7 still empty.
        Assert.Equal(Enumerable.Range(1, 9).Select(Function(i) CStr(i)), Column(Wizard.DGExcel, 0))
        Assert.Equal({"1", "Участок", "ФИО", "Телефон", "4", "5", "6", Nothing},
                     Enumerable.Range(0, 8).Select(Function(i) CStr(Wizard.DGExcel(i, 0).Value)))
        Assert.Equal({"12", "Петров Пётр", ""}, Enumerable.Range(1, 3).Select(Function(i) CStr(Wizard.DGExcel(i, 1).Value)))
        Assert.StartsWith("1.", Wizard.Tetap.Text)
    End Sub

    <Fact>
    Sub OpensOnLastSheetOfShortWorkbook()
        Dim Wizard = OpenBook("TwoSheets.xlsx")
        ' Together with the four-sheet test, this shows the picker opens on sheet 3, or on the
        ' last sheet when the workbook has fewer than three.
        Assert.Equal(2D, Wizard.NumList.Value)
        ' The sheet's used range is B2:C2; the grid still starts at sheet row 1 and column A.
        Assert.Equal({"1", "2"}, Column(Wizard.DGExcel, 0))
        Assert.Equal({"", "второй", "из двух"}, Enumerable.Range(1, 3).Select(Function(i) CStr(Wizard.DGExcel(i, 1).Value)))
    End Sub

    <Fact>
    Sub SheetPickerReloadsGrid()
        Dim Wizard = OpenBook("FourSheets.xlsx")
        Wizard.NumList.Value = 1
        Assert.Equal({"1", "2"}, Column(Wizard.DGExcel, 0))
        Assert.Equal({"Лист", "a b"}, {Wizard.DGExcel(1, 0).Value, Wizard.DGExcel(2, 1).Value})
    End Sub

    <Fact>
    Sub StepTwoKeepsDeletedRowsAndShowsColumnPickers()
        Dim Wizard = AtStep(2)
        ' The deleted first row stays deleted after Next, so the row numbers start at 2.
        Assert.Equal(Enumerable.Range(2, 8).Select(Function(i) CStr(i)), Column(Wizard.DGExcel, 0))
        Assert.True(Wizard.NumericUc.Visible And Wizard.NumericFIO.Visible And Not Wizard.NumList.Visible)
        Assert.StartsWith("2.", Wizard.Tetap.Text)
    End Sub

    <Fact>
    Sub StepThreeSortsByOwnerDropsKnownAndEmptyPlotsAndColoursGroups()
        Dim Wizard = AtStep(3)
        Dim Grid = Wizard.DGExcel
        Assert.Equal({False, True, True, False, False, False, False}, Grid.Columns.Cast(Of DataGridViewColumn).Take(7).Select(Function(c) c.Visible))
        ' Where the empty owner, now "НЕТ", sorts depends on the platform's grid.
        Dim Owners = Column(Grid, 2)
        Assert.Equal({"Иванов Иван", "Петров Пётр", "Петров Пётр", "Сидоров Сидор", "Сидоров Сидор"}, Owners.Where(Function(Owner) Owner <> "НЕТ"))
        ' Plot "5" already exists in the database and is dropped, as are empty plots. Ordinal
        ' sorting makes the check independent of the grid's own order.
        Assert.Equal({"10", "12", "12 345 678 90", "8", "9", "ABCDEFGHIJKLM"}, Column(Grid, 1).OrderBy(Function(Plot) Plot, StringComparer.Ordinal))
        ' The last row's column 7 carries the number of distinct owners in the grid.
        Assert.Equal(Owners.Distinct().Count(), CInt(Grid(7, Grid.RowCount - 1).Value))
        Dim Colour = Function(Owner As String) Grid.Rows(Array.IndexOf(Owners, Owner)).DefaultCellStyle.BackColor
        ' "НЕТ" and the owner already in the database stay uncoloured. The two new owners get Cyan
        ' and LightCoral in either order, and sorting by name puts "Cyan" first.
        Assert.Equal({Color.Empty, Color.Empty}, {Colour("НЕТ"), Colour("Иванов Иван")})
        Assert.Equal({Color.Cyan, Color.LightCoral}, {Colour("Петров Пётр"), Colour("Сидоров Сидор")}.OrderBy(Function(c) c.Name))
        ' The first and the last row of one owner share a colour, so the whole group is coloured,
        ' not just its first row.
        Assert.Equal(Colour("Сидоров Сидор"), Grid.Rows(Array.LastIndexOf(Owners, "Сидоров Сидор")).DefaultCellStyle.BackColor)
    End Sub

    <Fact>
    Sub StepFourLocksDataAndCollectsEachOwnerOnce()
        Dim Wizard = AtStep(4)
        Assert.True(Wizard.Column1.ReadOnly And Wizard.Column6.ReadOnly)
        ' Column 8 lists each owner once, in sorted order, and the rows left over stay empty.
        Assert.Equal({"Иванов Иван", "НЕТ", "Петров Пётр", "Сидоров Сидор", Nothing, Nothing}, Column(Wizard.DGExcel, 8))
    End Sub

    <Fact>
    Sub StepFiveWritesNewOwnersAndPlotsThenCloses()
        Dim Wizard = AtStep(4)
        WhenModal(Sub(Ask)
                      ' Only "ABCDEFGHIJKLM", which has 13 characters, prompts for a shorter plot.
                      ' "12 345 678 90" loses its spaces and becomes "1234567890", which has 10
                      ' and is stored with no prompt.
                      Ask.Controls.OfType(Of TextBox).Single().Text = "АБВ-1"
                      Ask.AcceptButton.PerformClick()
                  End Sub)
        Wizard.BNext.PerformClick()
        Assert.True(Wizard.IsDisposed)
        ' "Иванов Иван" is already present, so it is not added a second time, and "НЕТ" is stored
        ' as an owner.
        Assert.Equal({"Иванов Иван", "НЕТ", "Петров Пётр", "Сидоров Сидор"}, Sql("SELECT FIO FROM Hozjain ORDER BY FIO"))
        Assert.Equal({"10|Сидоров Сидор", "12|Петров Пётр", "1234567890|Иванов Иван", "5|Иванов Иван", "8|НЕТ", "9|Сидоров Сидор", "АБВ-1|Петров Пётр"}, Plots())
    End Sub

    <Fact>
    Sub OwnerTheDatabaseRefusesIsToldAndWizardStays()
        Dim Told As String = Nothing
        Dim Wizard = AtStep(3)
        ' The database refuses an owner name of 256 characters. The first Next only moves to step
        ' 4; the answer is queued before the second Next, which writes.
        Wizard.DGExcel(2, 0).Value = New String("Я"c, 256)
        Wizard.BNext.PerformClick()
        WhenModal(Sub(Box)
                      Told = Box.Text
                      Box.Close()
                  End Sub)
        Wizard.BNext.PerformClick()
        Assert.Equal("Внимание!", Told)
        Assert.False(Wizard.IsDisposed)
    End Sub

    <Fact>
    Sub CancelledShorterPlotKeepsFirstTenCharacters()
        Dim Wizard = AtStep(4)
        WhenModal(Sub(Ask) Ask.CancelButton.PerformClick())
        Wizard.BNext.PerformClick()
        ' Cancelling the prompt keeps the first ten characters of "ABCDEFGHIJKLM".
        Assert.Contains("ABCDEFGHIJ|Петров Пётр", Plots())
    End Sub

    <Fact>
    Sub CancelClosesWizardAndWritesNothing()
        Dim Wizard = AtStep(4)
        Wizard.BExit.PerformClick()
        Assert.True(Wizard.IsDisposed)
        ' Closing at step 4 leaves the database exactly as the constructor set it.
        Assert.Equal({"5|Иванов Иван"}, Plots())
        Assert.Single(Sql("SELECT FIO FROM Hozjain"))
    End Sub
End Class
