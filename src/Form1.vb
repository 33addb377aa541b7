' Imports an Excel worksheet of plots and their owners' names into the database through a
' step-by-step form. On load, the form reads the workbook named by LoginForm1.NFile into DGExcel,
' using up to six sheet columns, and applies LoginForm1.Cs to both table adapters. NumList reloads
' the grid from another sheet, but only before the first BNext click. Each BNext click advances
' NEtap by one and runs that step: choose the plot and name columns, filter and group rows by
' name, check again, then insert new names and new plots. Steps 3 to 5 all read NumericUc and
' NumericFIO, which are locked once step 3 runs.
Imports Excel = Microsoft.Office.Interop.Excel
Public Class Form1
    ''' <summary>
    ''' Current step of the form. It is 1 after a sheet is loaded. BNext_Click increments it before
    ''' dispatching, so clicks run steps 2 to 5, and any later value matches no case.
    ''' </summary>
    Dim NEtap As Integer
    ''' <summary>
    ''' Connection string taken from LoginForm1 and given to both table adapters.
    ''' </summary>
    Dim Css As String
    ''' <summary>
    ''' Workbook path kept so NumList_ValueChanged can reopen the same file for another sheet.
    ''' </summary>
    Dim NazFile As String
    ''' <summary>
    ''' Holds the workbook opened most recently, by either the load or a reload.
    ''' </summary>
    Dim Kniga As Excel.Workbook
    ''' <summary>
    ''' NumList_ValueChanged reloads the grid only when both Zag and ListVybran are True.
    ''' </summary>
    Dim Zag As Boolean = False
    Dim ListVybran As Boolean = False

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Zag = True

        Dim Stroki, Stolbci, ChitStolbci, i, j As Integer
        Dim Znach As String

        Try
            Css = LoginForm1.Cs
            UcastkiTableAdapter.Connection.ConnectionString = Css
            HozjainTableAdapter.Connection.ConnectionString = Css
            WindowState = FormWindowState.Maximized
        Catch ex As Exception
            MsgBox("Нет соединения с сервером", MsgBoxStyle.Information, "Внимание!")
            Me.Close()
        End Try

        Dim exApp As New Excel.Application
        NazFile = LoginForm1.NFile
        Kniga = exApp.Workbooks.Open(NazFile)
        ' With at most three sheets the selector starts on the last sheet, e.g. 2 sheets gives
        ' sheet 2; otherwise it keeps its designer value.
        If Kniga.Worksheets.Count <= 3 Then
            NumList.Value = Kniga.Worksheets.Count
        End If
        ' ListVybran turns on only after NumList.Value is set above, so that assignment does not
        ' make NumList_ValueChanged reopen the workbook during the load.
        ListVybran = True
        NumList.Maximum = Kniga.Worksheets.Count
        Dim exSheet As Excel.Worksheet = Kniga.Worksheets(NumList.Value)

        Try
            ' The used range may start below row 1 or right of column A; reading from A1 to its end
            ' keeps every used cell.
            Stroki = exSheet.UsedRange.Rows.Count + exSheet.UsedRange.Row - 1
            Stolbci = exSheet.UsedRange.Columns.Count + exSheet.UsedRange.Column - 1
            ' Only the first six sheet columns are read, into grid columns 1 to 6. Column 0 holds
            ' the row number. Example: a used range of C2:H10 gives 9 + 2 - 1 = 10 rows and 6 + 3
            ' - 1 = 8 columns, so 6 are read.
            If Stolbci >= 6 Then
                ChitStolbci = 6
            Else
                ChitStolbci = Stolbci
            End If

            ' Adds one empty grid row per sheet row, so grid row i - 1 mirrors sheet row i.
            DGExcel.Rows.Add(Stroki)

            Cursor = Cursors.WaitCursor

            For i = 1 To Stroki
                DGExcel(0, i - 1).Value = i
                For j = 1 To ChitStolbci
                    ' Empty cells become an empty string, so every grid cell holds a string.
                    If IsNothing(exSheet.Cells(i, j).Value) Then
                        Znach = ""
                    Else
                        Znach = Trim(exSheet.Cells(i, j).Value)
                    End If

                    ' The two passes shrink runs of two to four spaces to one space. For example,
                    ' four spaces become two and then one. A run of five spaces ends as two.
                    Znach = Replace(Znach, "   ", " ")
                    Znach = Replace(Znach, "  ", " ")

                    DGExcel(j, i - 1).Value = LTrim(Znach)
                Next
            Next

            Cursor = Cursors.Default

            ' The workbook is closed without saving, which leaves the source file unchanged, and
            ' the Excel instance is quit.
            exApp.Workbooks(1).Close(savechanges:=False)
            exApp.Quit()

            NEtap = 1
            Tetap.Text = "1. Удалите из таблицы строки которые не содержат названий участков и ФИО хозяев. Для выделения строк используйте крайнюю левую (серую) колонку.                     Ваш исходный Excel файл изменения не затрагивают."
            DGExcel.Width = My.Computer.Screen.Bounds.Width * 0.97

            ' The column pickers stay hidden until step 2.
            NumericUc.Visible = False
            NumericFIO.Visible = False

        Catch ex As Exception
            ' If reading fails, Excel is shut down the same way and the form closes.
            exApp.Workbooks(1).Close(savechanges:=False)
            exApp.Quit()
            Me.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Runs one step per click. NumList is hidden from the first click on, so the sheet cannot
    ''' change after editing starts. The cursor is restored on both the normal path and the
    ''' exception path.
    ''' </summary>
    Private Sub BNext_Click(sender As Object, e As EventArgs) Handles BNext.Click

        Dim i, FIOkol, UcKol As Integer
        Dim NomHoz As Integer
        Dim SvetFlag As Boolean
        Dim UcNaloz As Boolean
        Dim Svet As Color


        NumList.Visible = False
        NEtap = NEtap + 1

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Select Case NEtap
                Case 2
                    Tetap.Text = "2. Установите номера колонок, соответствующих названиям участков и ФИО их владельцев. Ограничение на длину названия участка - 10 символов. Более длинные названия импортированы не будут!"
                    Label2.Visible = True
                    Label3.Visible = True
                    NumericUc.Visible = True
                    NumericFIO.Visible = True


                Case 3
                    Tetap.Text = "3. Владельцы с одинаковыми ФИО в таблице отмечены одинаковым цветом и в базу данных будут занесены как один владелец. Если это не так и это разные люди, то внесите изменения для различных владельцев с одинаковыми ФИО. Строки в которых и участок и ФИО уже есть в БД были удалены! "

                    ' Hides every data column except the two chosen as the plot column and the
                    ' name column. If both pickers name the same column, only that column stays
                    ' visible.
                    If NumericUc.Value <> 1 And NumericFIO.Value <> 1 Then
                        Column1.Visible = False
                    End If
                    If NumericUc.Value <> 2 And NumericFIO.Value <> 2 Then
                        Column2.Visible = False
                    End If
                    If NumericUc.Value <> 3 And NumericFIO.Value <> 3 Then
                        Column3.Visible = False
                    End If
                    If NumericUc.Value <> 4 And NumericFIO.Value <> 4 Then
                        Column4.Visible = False
                    End If
                    If NumericUc.Value <> 5 And NumericFIO.Value <> 5 Then
                        Column5.Visible = False
                    End If
                    If NumericUc.Value <> 6 And NumericFIO.Value <> 6 Then
                        Column6.Visible = False
                    End If
                    ' The pickers are locked because steps 4 and 5 read them again and must see
                    ' the same columns.
                    NumericUc.Enabled = False
                    NumericFIO.Enabled = False

                    ' Picker values are used directly as grid column indexes, because sheet column
                    ' j sits in grid column j.
                    FIOkol = Convert.ToInt32(NumericFIO.Value)
                    UcKol = Convert.ToInt32(NumericUc.Value)

                    'Сортируем по ФИО
                    If NumericFIO.Value = 1 Then
                        ' Sorting makes equal names adjacent. The grouping loop below relies on
                        ' this, since it compares only neighbouring rows.
                        DGExcel.Sort(Column1, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 2 Then
                        DGExcel.Sort(Column2, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 3 Then
                        DGExcel.Sort(Column3, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 4 Then
                        DGExcel.Sort(Column4, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 5 Then
                        DGExcel.Sort(Column5, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 6 Then
                        DGExcel.Sort(Column6, System.ComponentModel.ListSortDirection.Ascending)
                    End If

                    'Удаляем строки где не заполнена ячейка ФИО
                    ' Walks backwards so RemoveAt does not shift rows not yet visited.
                    For i = DGExcel.RowCount - 1 To 0 Step -1
                        ' Blank name cells get a fixed placeholder before the removal test. The
                        ' name-length checks that follow therefore no longer remove those rows,
                        ' and such rows are grouped under the placeholder.
                        If Len(DGExcel(FIOkol, i).Value) = 0 Then
                            DGExcel(FIOkol, i).Value = "НЕТ"
                        End If
                        ' A nonzero CountNomUc result means the plot is already in the database,
                        ' and this marks the row for removal.
                        If UcastkiTableAdapter.CountNomUc(DGExcel(UcKol, i).Value) Then

                            UcNaloz = True
                        Else
                            UcNaloz = False
                        End If

                        If UcNaloz Or Len(DGExcel(FIOkol, i).Value) = 0 Or Len(DGExcel(UcKol, i).Value) = 0 _
                            Or IsDBNull(DGExcel(FIOkol, i).Value) Or IsNothing(DGExcel(FIOkol, i).Value) Then
                            DGExcel.Rows.RemoveAt(i)
                        End If

                    Next i

                    ' Column 7 gets a group number that starts at 1 and grows whenever a name
                    ' differs from the previous row. The colour alternates between Cyan and
                    ' LightCoral per group, and only rows sharing a name with a neighbour are
                    ' coloured. For A, A, B, C, C: numbers are 1, 1, 2, 3, 3; A and C rows are
                    ' cyan, and B stays uncoloured.
                    SvetFlag = False
                    NomHoz = 1
                    Svet = Color.Cyan

                    ' Row 0 is handled before the loop because the loop compares each row with the
                    ' one before it.
                    DGExcel(7, 0).Value = 1
                    If DGExcel(FIOkol, 0).Value = DGExcel(FIOkol, 1).Value Then
                        DGExcel.Rows(0).DefaultCellStyle.BackColor = Svet
                    End If
                    For i = 1 To DGExcel.RowCount - 1
                        If DGExcel(FIOkol, i - 1).Value <> DGExcel(FIOkol, i).Value Then
                            NomHoz = NomHoz + 1
                            SvetFlag = Not (SvetFlag)
                            If SvetFlag Then
                                Svet = Color.LightCoral
                            Else
                                Svet = Color.Cyan
                            End If
                        End If
                        DGExcel(7, i).Value = NomHoz

                        ' The last row has no next row to compare with, so only the check against
                        ' the previous row applies to it.
                        If Not i = DGExcel.RowCount - 1 Then
                            If DGExcel(FIOkol, i + 1).Value = DGExcel(FIOkol, i).Value Then
                                DGExcel.Rows(i).DefaultCellStyle.BackColor = Svet
                            End If
                        End If

                        If DGExcel(FIOkol, i - 1).Value = DGExcel(FIOkol, i).Value Then
                            DGExcel.Rows(i).DefaultCellStyle.BackColor = Svet
                        End If
                    Next


                ' Step 4 sorts and regroups again, because names may have been edited after step
                ' 3: the data columns become read-only only here.
                Case 4


                    If NumericFIO.Value = 1 Then
                        DGExcel.Sort(Column1, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 2 Then
                        DGExcel.Sort(Column2, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 3 Then
                        DGExcel.Sort(Column3, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 4 Then
                        DGExcel.Sort(Column4, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 5 Then
                        DGExcel.Sort(Column5, System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    If NumericFIO.Value = 6 Then
                        DGExcel.Sort(Column6, System.ComponentModel.ListSortDirection.Ascending)
                    End If

                    Column1.ReadOnly = True
                    Column2.ReadOnly = True
                    Column3.ReadOnly = True
                    Column4.ReadOnly = True
                    Column5.ReadOnly = True
                    Column6.ReadOnly = True

                    Tetap.Text = "4. Теперь все правильно? Можно вносить участки и их владельцев в базу данных.             Ваш исходный Excel файл изменения не затрагивают."

                    SvetFlag = False
                    NomHoz = 1
                    Svet = Color.Cyan
                    FIOkol = Convert.ToInt32(NumericFIO.Value)

                    ' Column 8 collects each distinct name once, packed from row 0. Each new name
                    ' goes to row NomHoz before NomHoz is incremented. For A, A, B, B, C, rows 0..2
                    ' get A, B, C.
                    DGExcel(7, 0).Value = 1
                    DGExcel(8, 0).Value = DGExcel(FIOkol, 0).Value

                    ' Only the first row's name is checked here. When CountFIO finds it in the
                    ' database, its cell gets the form's Font.
                    If HozjainTableAdapter.CountFIO(DGExcel(FIOkol, 0).Value) Then
                        DGExcel(FIOkol, 0).Style.Font = Font
                    End If
                    ' Colours are reset to white before regrouping, so step 3's colouring does not
                    ' survive edited names.
                    DGExcel.Rows(0).DefaultCellStyle.BackColor = Color.White

                    If DGExcel(FIOkol, 0).Value = DGExcel(FIOkol, 1).Value Then
                        DGExcel.Rows(0).DefaultCellStyle.BackColor = Svet
                    End If

                    For i = 1 To DGExcel.RowCount - 1
                        DGExcel.Rows(i).DefaultCellStyle.BackColor = Color.White
                        If DGExcel(FIOkol, i - 1).Value <> DGExcel(FIOkol, i).Value Then

                            ' Each new name goes to column 8 at row NomHoz, which gives the
                            ' distinct-names list used by step 5.
                            DGExcel(8, NomHoz).Value = DGExcel(FIOkol, i).Value

                            NomHoz = NomHoz + 1
                            SvetFlag = Not (SvetFlag)
                            If SvetFlag Then
                                Svet = Color.LightCoral
                            Else
                                Svet = Color.Cyan
                            End If
                        End If
                        DGExcel(7, i).Value = NomHoz

                        If Not i = DGExcel.RowCount - 1 Then
                            If DGExcel(FIOkol, i + 1).Value = DGExcel(FIOkol, i).Value Then
                                DGExcel.Rows(i).DefaultCellStyle.BackColor = Svet
                            End If
                        End If

                        If DGExcel(FIOkol, i - 1).Value = DGExcel(FIOkol, i).Value Then
                            DGExcel.Rows(i).DefaultCellStyle.BackColor = Svet
                        End If
                    Next


                ' Names are inserted before plots because each plot needs its owner's id, which
                ' IdFIO looks up by name.
                Case 5

                    Dim FioId As Integer
                    Dim NovUc As String

                    'Вносим участки и хозяев в БД

                    'построчный импорт в БД
                    DGExcel.Sort(Id, System.ComponentModel.ListSortDirection.Ascending)

                    ' Step 5 checks column 8 on every row, so the names are inserted whatever
                    ' order the Id sort leaves.
                    FIOkol = Convert.ToInt32(NumericFIO.Value)
                    UcKol = Convert.ToInt32(NumericUc.Value)
                    Tetap.Text = "5. Вносятся  ФИО"

                    For i = 0 To DGExcel.RowCount - 1
                        If Not IsDBNull(DGExcel(8, i).Value) And Not IsNothing(DGExcel(8, i).Value) And Not DGExcel(8, i).Value Is "" Then
                            ' A name is inserted only when CountFIO finds none, so repeating an
                            ' import does not duplicate owners.
                            If HozjainTableAdapter.CountFIO(DGExcel(8, i).Value) = 0 Then
                                HozjainTableAdapter.Insert(DGExcel(8, i).Value)
                            End If
                        End If

                    Next i
                    Tetap.Text = "6. Вносятся участки"
                    For i = 0 To DGExcel.RowCount - 1

                        ' Plot names over 10 characters first lose all spaces. If still too long,
                        ' the user is asked for a shorter value. The reply is accepted only if it
                        ' is non-empty and at most 10 characters. Example: "12 345 6789 0" (13
                        ' characters) becomes "1234567890" and is kept.
                        If Len(DGExcel(UcKol, i).Value) > 10 Then                           'если строка больше 10 символов то делаем еще проверку после удаления пробелов
                            DGExcel(UcKol, i).Value = Replace(DGExcel(UcKol, i).Value, " ", "")
                            If Len(DGExcel(UcKol, i).Value) > 10 Then
                                NovUc = InputBox("Количество символов больше 10! Удалите лишние.", "Внимание!", DGExcel(UcKol, i).Value)
                                If Not NovUc = "" And Len(NovUc) <= 10 Then
                                    DGExcel(UcKol, i).Value = NovUc
                                End If
                            End If
                        End If

                        ' Cuts every plot name to its first ten characters. A cancelled or
                        ' too-long reply therefore leaves the space-stripped value, truncated.
                        DGExcel(UcKol, i).Value = Strings.Left(DGExcel(UcKol, i).Value, 10)

                        If Not IsDBNull(DGExcel(UcKol, i).Value) And Not IsNothing(DGExcel(UcKol, i).Value) And Not DGExcel(UcKol, i).Value Is "" Then

                            ' A plot is inserted only if it is not already stored. Its owner id
                            ' comes from the same row's name, which the first loop ensured exists.
                            If UcastkiTableAdapter.CountNomUc(DGExcel(UcKol, i).Value) = 0 Then
                                FioId = HozjainTableAdapter.IdFIO(DGExcel(FIOkol, i).Value)
                                UcastkiTableAdapter.Insert(DGExcel(UcKol, i).Value, FioId)
                            End If

                        End If
                    Next i

                    ' The form closes once both loops finish.
                    Me.Close()
            End Select

            System.Windows.Forms.Cursor.Current = Cursors.Default

        Catch ex As Exception
            ' An exception in any step is told to the user, so a partial import does not pass
            ' unseen.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Внимание!")
        End Try

    End Sub

    Private Sub BExit_Click(sender As Object, e As EventArgs) Handles BExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the grid from the sheet now chosen in NumList. It clears all rows, reopens NazFile
    ''' in a new Excel instance, reads the sheet exactly as Form1_Load does, and closes Excel on
    ''' both paths.
    ''' </summary>
    Private Sub NumList_ValueChanged(sender As Object, e As EventArgs) Handles NumList.ValueChanged

        Dim i, Stroki, Stolbci, ChitStolbci As Integer
        Dim Znach As String
        If Zag Then
            If ListVybran Then

                ' Rows are removed from the end so that indexes still to be visited do not shift.
                For u = DGExcel.RowCount - 1 To 0 Step -1
                    DGExcel.Rows.RemoveAt(u)
                Next

                Dim exApp As New Excel.Application
                Kniga = exApp.Workbooks.Open(NazFile)

                ' NumList.Value is used as the 1-based sheet index.
                Dim exSheet As Excel.Worksheet = Kniga.Worksheets(NumList.Value)


                Try
                    Stroki = exSheet.UsedRange.Rows.Count + exSheet.UsedRange.Row - 1
                    Stolbci = exSheet.UsedRange.Columns.Count + exSheet.UsedRange.Column - 1
                    If Stolbci >= 6 Then
                        ChitStolbci = 6
                    Else
                        ChitStolbci = Stolbci
                    End If

                    DGExcel.Rows.Add(Stroki)

                    For u = 1 To Stroki
                        DGExcel(0, u - 1).Value = u
                        For i = 1 To ChitStolbci

                            If IsNothing(exSheet.Cells(u, i).Value) Then
                                Znach = ""
                            Else
                                Znach = Trim(exSheet.Cells(u, i).Value)
                            End If

                            Znach = Replace(Znach, "   ", " ")
                            Znach = Replace(Znach, "  ", " ")

                            DGExcel(i, u - 1).Value = LTrim(Znach)
                        Next
                    Next

                    exApp.Workbooks(1).Close(savechanges:=False)
                    exApp.Quit()

                    ' Sets the step back to 1 so the next BNext click starts again at column
                    ' selection.
                    NEtap = 1
                    Tetap.Text = "1. Удалите из таблицы строки которые не содержат названий участков и ФИО хозяев. Для выделения строк используйте крайнюю левую (серую) колонку.                     Ваш исходный Excel файл изменения не затрагивают."

                Catch ex As Exception
                    exApp.Workbooks(1).Close(savechanges:=False)
                    exApp.Quit()

                    Me.Close()

                End Try
            End If
        End If
    End Sub

End Class
