' Stand-in for System.Data.OleDb and the Access (Jet) database, for machines without Windows.
' Mono's OleDb is not implemented and no Jet engine exists there, so every SQL text and its ?
' parameters go to SQLite through Mono's own provider (Mono.Data.Sqlite). The environment
' variable BAZA names the SQLite file opened in place of the connection string's Data Source.
' Only the members that the two programs call are here.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend Shared ReadOnly Tovarna As DbProviderFactory = DbProviderFactories.GetFactory("Mono.Data.Sqlite")
        Friend ReadOnly Povezava As DbConnection

        Public Sub New(ByVal connectionString As String)
            Dim datoteka As String = Environment.GetEnvironmentVariable("BAZA")
            ' A missing file is an error, as it is for Jet, instead of a new empty database.
            If String.IsNullOrEmpty(datoteka) OrElse Not IO.File.Exists(datoteka) Then
                Throw New IO.FileNotFoundException("BAZA does not name an existing SQLite file: " & datoteka)
            End If
            Povezava = Tovarna.CreateConnection()
            Povezava.ConnectionString = "Data Source=" & datoteka
        End Sub

        Public Sub Open()
            Povezava.Open()
        End Sub

        Public Sub Close()
            Povezava.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Povezava.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Ukaz As DbCommand

        Friend Sub New(ByVal ukaz As DbCommand)
            Me.Ukaz = ukaz
        End Sub

        ' OLE DB binds ? placeholders by position, so the name is not passed on.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Dim parameter As DbParameter = Ukaz.CreateParameter()
            parameter.Value = value
            Ukaz.Parameters.Add(parameter)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Ukaz As DbCommand = OleDbConnection.Tovarna.CreateCommand()
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection(Ukaz)

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String
            Get
                Return Ukaz.CommandText
            End Get
            Set(ByVal value As String)
                Ukaz.CommandText = value
            End Set
        End Property

        Friend Function Pripravi() As DbCommand
            Ukaz.Connection = Connection.Povezava
            Return Ukaz
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Pripravi().ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Pripravi().ExecuteReader())
        End Function

        ' As in OLE DB, a disposed command lets go of its connection.
        Public Sub Dispose() Implements IDisposable.Dispose
            Ukaz.Dispose()
            Connection = Nothing
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Bralnik As DbDataReader

        Friend Sub New(ByVal bralnik As DbDataReader)
            Me.Bralnik = bralnik
        End Sub

        Public Function Read() As Boolean
            Return Bralnik.Read()
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return Bralnik.GetValue(ordinal)
        End Function

        Public Sub Close()
            Bralnik.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Bralnik.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Ukaz As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Ukaz = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ' Like OLE DB's adapter, Fill opens a closed connection and closes it again.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As DbDataAdapter = OleDbConnection.Tovarna.CreateDataAdapter()
                adapter.SelectCommand = Ukaz.Pripravi()
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function
    End Class

End Namespace
