Namespace SYTEVODataSetTableAdapters

    ''' <summary>
    ''' Owners, table Hozjain of the SYTEVO database (SYTEVO.sql).
    ''' </summary>
    Public Class HozjainTableAdapter
        Inherits TableAdapter

        Public Function CountFIO(FIO As String) As Integer
            Return Run("SELECT COUNT(*) FROM Hozjain WHERE FIO = ?", FIO)
        End Function

        Public Function IdFIO(FIO As String) As Integer
            Return Run("SELECT Id FROM Hozjain WHERE FIO = ?", FIO)
        End Function

        Public Sub Insert(FIO As String)
            Run("INSERT INTO Hozjain (FIO) VALUES (?)", FIO)
        End Sub
    End Class

    ''' <summary>
    ''' Plots, table Ucastki of the SYTEVO database (SYTEVO.sql); IdHoz is the Id of the plot's
    ''' owner in Hozjain.
    ''' </summary>
    Public Class UcastkiTableAdapter
        Inherits TableAdapter

        Public Function CountNomUc(NomUc As String) As Integer
            Return Run("SELECT COUNT(*) FROM Ucastki WHERE NomUc = ?", NomUc)
        End Function

        Public Sub Insert(NomUc As String, IdHoz As Integer)
            Run("INSERT INTO Ucastki (NomUc, IdHoz) VALUES (?, ?)", NomUc, IdHoz)
        End Sub
    End Class

    Public MustInherit Class TableAdapter
        Inherits System.ComponentModel.Component

        Public ReadOnly Property Connection As New MySqlConnection
        Public Property ClearBeforeFill As Boolean

        ''' <summary>
        ''' Runs Sql with Values in place of its ? marks, opening Connection when it is closed and
        ''' closing it again. Gives the first column of the first row, or 0 when there is none.
        ''' </summary>
        Protected Function Run(Sql As String, ParamArray Values() As Object) As Integer
            Dim Command As New MySqlCommand(Sql, Connection)
            For Each Value In Values
                Command.Parameters.Add(New MySqlParameter With {.Value = Value})
            Next
            Dim Closed = Connection.State = ConnectionState.Closed
            If Closed Then Connection.Open()
            Try
                Return If(Command.ExecuteScalar(), 0)
            Finally
                If Closed Then Connection.Close()
            End Try
        End Function
    End Class

End Namespace
