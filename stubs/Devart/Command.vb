' Stand-in for Devart.Data.MySql.MySqlCommand, MySqlParameter, its parameter collection and
' MySqlDataReader (a commercial provider that can't be had). Each execution runs a MySql.Data
' command: ":name" parameters become MySql.Data's "@name", outside quoted text and comments.
Imports System.Collections.Generic
Imports System.Text
Imports Client = MySql.Data.MySqlClient

Namespace Devart.Data.MySql

    Public Class MySqlParameter

        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub

    End Class

    Public Class MySqlParameterCollection

        Friend ReadOnly Items As New List(Of MySqlParameter)

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Function Add(ByVal parameter As MySqlParameter) As MySqlParameter
            Items.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As MySqlParameter
            Return Add(New MySqlParameter(parameterName, value))
        End Function

    End Class

    Public Class MySqlCommand

        Private last As Client.MySqlCommand

        Public Property CommandText As String
        Public Property Connection As MySqlConnection
        ' 0 leaves MySql.Data the connection's DefaultCommandTimeout.
        Public Property CommandTimeout As Integer
        Public ReadOnly Property Parameters As New MySqlParameterCollection()

        Public Function CreateParameter() As MySqlParameter
            Return New MySqlParameter()
        End Function

        ' The auto-increment id given by this command's last INSERT.
        Public ReadOnly Property InsertId As Long
            Get
                If last Is Nothing Then Return 0
                Return last.LastInsertedId
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return ToMySqlData().ExecuteNonQuery()
        End Function

        ' DBNull for a NULL value, Nothing when there is no row, as MySql.Data gives them.
        Public Function ExecuteScalar() As Object
            Return ToMySqlData().ExecuteScalar()
        End Function

        Public Function ExecuteReader() As MySqlDataReader
            Return New MySqlDataReader(ToMySqlData().ExecuteReader())
        End Function

        ' The MySql.Data command for the current text, with the parameters the text names. A name
        ' given more than once takes its latest value; parameters the text does not name stay out.
        Friend Function ToMySqlData() As Client.MySqlCommand
            Dim names As New List(Of String)
            Dim command As New Client.MySqlCommand(Rewrite(CommandText, names), Connection.Inner)
            If CommandTimeout > 0 Then command.CommandTimeout = CommandTimeout
            For Each name As String In names
                If command.Parameters.Contains("@" & name) Then Continue For
                Dim given = Parameters.Items.FindLast(Function(p) String.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase))
                If given Is Nothing Then Continue For ' MySql.Data reports it as undefined
                command.Parameters.AddWithValue("@" & name, If(given.Value, DBNull.Value))
            Next
            last = command
            Return command
        End Function

        ' Turns each :name into @name, and lists the names, leaving quoted text ('…', "…", `…`,
        ' with backslash or doubled-quote escapes) and comments (-- , #, /* */) as they are.
        Private Shared Function Rewrite(ByVal sql As String, ByVal names As List(Of String)) As String
            If sql Is Nothing Then Return sql
            Dim result As New StringBuilder()
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Dim nextChar As Char = If(i + 1 < sql.Length, sql(i + 1), ChrW(0))
                Dim endAt As Integer = i + 1
                If c = "'"c OrElse c = """"c OrElse c = "`"c Then
                    While endAt < sql.Length
                        If sql(endAt) = "\"c AndAlso c <> "`"c Then
                            endAt += 2
                        ElseIf sql(endAt) = c AndAlso endAt + 1 < sql.Length AndAlso sql(endAt + 1) = c Then
                            endAt += 2
                        ElseIf sql(endAt) = c Then
                            endAt += 1
                            Exit While
                        Else
                            endAt += 1
                        End If
                    End While
                ElseIf c = "#"c OrElse (c = "-"c AndAlso nextChar = "-"c AndAlso (i + 2 >= sql.Length OrElse Char.IsWhiteSpace(sql(i + 2)))) Then
                    endAt = sql.IndexOf(ControlChars.Lf, i)
                    If endAt < 0 Then endAt = sql.Length
                ElseIf c = "/"c AndAlso nextChar = "*"c Then
                    endAt = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                    endAt = If(endAt < 0, sql.Length, endAt + 2)
                ElseIf c = ":"c AndAlso (Char.IsLetter(nextChar) OrElse nextChar = "_"c) Then
                    While endAt < sql.Length AndAlso (Char.IsLetterOrDigit(sql(endAt)) OrElse sql(endAt) = "_"c)
                        endAt += 1
                    End While
                    names.Add(sql.Substring(i + 1, endAt - i - 1))
                    result.Append("@"c).Append(sql, i + 1, endAt - i - 1)
                    i = endAt
                    Continue While
                End If
                endAt = Math.Min(endAt, sql.Length)
                result.Append(sql, i, endAt - i)
                i = endAt
            End While
            Return result.ToString()
        End Function

    End Class

    Public Class MySqlDataReader

        Private ReadOnly inner As Client.MySqlDataReader
        Private onRow As Boolean

        Friend Sub New(ByVal inner As Client.MySqlDataReader)
            Me.inner = inner
        End Sub

        Public Function Read() As Boolean
            onRow = inner.Read()
            Return onRow
        End Function

        ' A field read with no current row raises, as there is nothing to give.
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                If Not onRow Then Throw New InvalidOperationException("No current row to read '" & name & "' from.")
                Return inner(name)
            End Get
        End Property

        Public Sub Close()
            inner.Close()
        End Sub

    End Class

End Namespace
