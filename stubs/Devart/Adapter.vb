' Stand-in for Devart.Data.MySql.MySqlDataAdapter, MySqlDataSet and MySqlDataTable (a commercial
' provider that can't be had). Fill runs the select command through a MySql.Data adapter.
Imports System.Data
Imports Client = MySql.Data.MySqlClient

Namespace Devart.Data.MySql

    Public Class MySqlDataSet
        Inherits DataSet
    End Class

    Public Class MySqlDataTable
        Inherits DataTable
    End Class

    Public Class MySqlDataAdapter

        Public Property SelectCommand As MySqlCommand

        ' Adds the rows to the named table, after any rows it already holds.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New Client.MySqlDataAdapter(SelectCommand.ToMySqlData())
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

    End Class

End Namespace
