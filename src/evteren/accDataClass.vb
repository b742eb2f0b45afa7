Imports Mono.Data.Sqlite

Namespace evteren
    ''' <summary>
    ''' The program's data class over the SQLite file beside the program. A missing file is
    ''' created from schema.sql. Errors reach the caller.
    ''' </summary>
    Public Class accDataClass
        ''' <summary>
        ''' Shared, so changing it moves every instance, and SQLiteClass, to another file.
        ''' </summary>
        Public Shared DbFile As String = AppDomain.CurrentDomain.BaseDirectory & "data.db"

        Private Function Open() As SqliteConnection
            ' The schema runs only when data.db is missing; opening the connection creates the
            ' file, so later calls skip this.
            If Not IO.File.Exists(DbFile) Then
                Using cn As New SqliteConnection("Data Source=" & DbFile)
                    cn.Open()
                    Using cmd As New SqliteCommand(IO.File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory & "schema.sql"), cn)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
            ' Each call opens a new connection, and the caller's Using closes it.
            Dim conn As New SqliteConnection("Data Source=" & DbFile)
            conn.Open()
            Return conn
        End Function

        Public Function DsData(ByVal sql As String) As DataTable
            Dim ds As New DataSet
            Using cn As SqliteConnection = Open(), da As New SqliteDataAdapter(sql, cn)
                da.Fill(ds)
            End Using
            ' Only the first result set is returned; a SELECT that matches nothing still gives an
            ' empty table with its columns.
            Return ds.Tables(0)
        End Function

        Public Sub add(ByVal sql As String)
            Using cn As SqliteConnection = Open(), cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Function update(ByVal view As DataView, ByVal sql As String) As Boolean
            ' The command builder derives insert, update and delete commands from sql, so sql must
            ' select from a single table with a primary key for row edits to be written.
            Using cn As SqliteConnection = Open(), da As New SqliteDataAdapter(sql, cn), cb As New SqliteCommandBuilder(da)
                da.Update(view.Table)
            End Using
            ' Always True; a failure throws instead of returning False.
            Return True
        End Function

        Public Function delZero(ByVal value As Decimal) As String
            ' Trims trailing zeros: 2.50 gives "2.5", 3.000 gives "3", 0.125 stays "0.125"; 28 #
            ' places cover the largest scale a Decimal can hold.
            Return value.ToString("0.############################")
        End Function
    End Class

    ''' <summary>
    ''' Adds nothing to accDataClass; it is the same class under another name.
    ''' </summary>
    Public Class SQLiteClass
        Inherits accDataClass
    End Class
End Namespace
