' Stands in for System.Data.OleDb.OleDbDataAdapter with the Microsoft Jet OLE DB 4.0 provider: fills a
' DataSet table from its select command run on SQLite, as a data adapter fills it.
Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Inherits Common.DataAdapter

        Public Property SelectCommand() As OleDbCommand

        ''' <summary>
        ''' The select command's connection must be open.
        ''' </summary>
        Public Overloads Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim dr As OleDbDataReader = SelectCommand.ExecuteReader(CommandBehavior.Default)
            Try
                Return Fill(dataSet, srcTable, dr, 0, 0)
            Finally
                dr.Close()
            End Try
        End Function
    End Class

End Namespace
