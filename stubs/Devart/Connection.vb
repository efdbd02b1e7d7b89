' Stand-in for Devart.Data.MySql.MySqlConnection, MySqlConnectionStringBuilder and
' Devart.Common.ConnectionLostEventArgs (a commercial provider that can't be had).
' The connection is a MySql.Data connection; the builder writes a MySql.Data connection string.
Imports System.Data
Imports Client = MySql.Data.MySqlClient

Namespace Devart.Common

    ''' <summary>
    ''' Carries no data in this stub, unlike Devart's ConnectionLostEventArgs, whose handlers can
    ''' read why the connection was lost and choose a retry mode. Here a ConnectionLost handler
    ''' learns only that the loss happened.
    ''' </summary>
    Public Class ConnectionLostEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace Devart.Data.MySql

    Public Class MySqlConnection

        Friend ReadOnly Inner As New Client.MySqlConnection()
        Private closing As Boolean

        Public Event StateChange As StateChangeEventHandler
        ' Raised when the server closes the connection under an open session.
        Public Event ConnectionLost(ByVal sender As Object, ByVal e As Devart.Common.ConnectionLostEventArgs)

        ' Kept as given: MySql.Data has no retry of its own; the client reconnects itself.
        Public Property LocalFailover As Boolean
        ' Kept as given: MySql.Data always hands strings on as Unicode; the charset is the builder's.
        Public Property Unicode As Boolean

        Public Sub New()
            AddHandler Inner.StateChange, AddressOf InnerStateChange
        End Sub

        Private Sub InnerStateChange(ByVal sender As Object, ByVal e As StateChangeEventArgs)
            RaiseEvent StateChange(Me, e)
            If e.OriginalState = ConnectionState.Open AndAlso e.CurrentState = ConnectionState.Closed AndAlso Not closing Then
                RaiseEvent ConnectionLost(Me, New Devart.Common.ConnectionLostEventArgs())
            End If
        End Sub

        Public Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(ByVal value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        ' Seconds allowed to open; MySql.Data reads it from the connection string.
        Public Property ConnectionTimeout As Integer
            Get
                Return Inner.ConnectionTimeout
            End Get
            Set(ByVal value As Integer)
                Dim csb As New Client.MySqlConnectionStringBuilder(Inner.ConnectionString)
                csb.ConnectionTimeout = CUInt(value)
                Inner.ConnectionString = csb.ConnectionString
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            closing = True
            Try
                Inner.Close()
            Finally
                closing = False
            End Try
        End Sub

        Public Function CreateCommand() As MySqlCommand
            Dim command As New MySqlCommand()
            command.Connection = Me
            Return command
        End Function

    End Class

    Public Class MySqlConnectionStringBuilder

        Private ReadOnly csb As New Client.MySqlConnectionStringBuilder()

        Public Sub New()
            csb.SslMode = Client.MySqlSslMode.Disabled
        End Sub

        ' Direct (no client library) is how MySql.Data always works, so it is only kept.
        Public Property Direct As Boolean

        Public Property Host As String
            Get
                Return csb.Server
            End Get
            Set(ByVal value As String)
                csb.Server = value
            End Set
        End Property

        Public Property Port As Integer
            Get
                Return CInt(csb.Port)
            End Get
            Set(ByVal value As Integer)
                csb.Port = CUInt(value)
            End Set
        End Property

        Public Property UserId As String
            Get
                Return csb.UserID
            End Get
            Set(ByVal value As String)
                csb.UserID = value
            End Set
        End Property

        Public Property Password As String
            Get
                Return csb.Password
            End Get
            Set(ByVal value As String)
                csb.Password = value
            End Set
        End Property

        Public Property Database As String
            Get
                Return csb.Database
            End Get
            Set(ByVal value As String)
                csb.Database = value
            End Set
        End Property

        Public Property MaxPoolSize As Integer
            Get
                Return CInt(csb.MaximumPoolSize)
            End Get
            Set(ByVal value As Integer)
                csb.MaximumPoolSize = CUInt(value)
            End Set
        End Property

        Public Property ConnectionTimeout As Integer
            Get
                Return CInt(csb.ConnectionTimeout)
            End Get
            Set(ByVal value As Integer)
                csb.ConnectionTimeout = CUInt(value)
            End Set
        End Property

        Public Property DefaultCommandTimeout As Integer
            Get
                Return CInt(csb.DefaultCommandTimeout)
            End Get
            Set(ByVal value As Integer)
                csb.DefaultCommandTimeout = CUInt(value)
            End Set
        End Property

        Public Property Charset As String
            Get
                Return csb.CharacterSet
            End Get
            Set(ByVal value As String)
                csb.CharacterSet = value
            End Set
        End Property

        Public Property Pooling As Boolean
            Get
                Return csb.Pooling
            End Get
            Set(ByVal value As Boolean)
                csb.Pooling = value
            End Set
        End Property

        ' The MySql.Data connection string that MySqlConnection takes.
        Public ReadOnly Property ConnectionString As String
            Get
                Return csb.ConnectionString
            End Get
        End Property

    End Class

End Namespace
