' Stand-in for Microsoft SQL Server, for running and testing SnipPit where no SQL Server can be
' had. It listens on 127.0.0.1, speaks TDS 7.4 without encryption (Session.vb), and hands the
' SQL to SQLite, one database file for each catalog in the folder it is given (Catalog.vb).
'
' Usage: SqlServer PORT FOLDER [SCRIPT.sql] [LOGIN:PASSWORD ...]
' PORT 0 takes a free port. The script (the project's schema) is run first, batch by batch
' between GO lines; CREATE DATABASE and USE work in it. Only the logins given may connect.
' It prints "listening on 127.0.0.1,PORT" once it accepts connections.
Imports System.Net
Imports System.Net.Sockets

Module Program
    Public Folder As String
    Public ReadOnly Logins As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Sub Main(args As String())
        Folder = Path.GetFullPath(args(1))
        Directory.CreateDirectory(Folder)
        For Each arg In args.Skip(2)
            If arg.EndsWith(".sql", StringComparison.OrdinalIgnoreCase) Then
                RunScript(File.ReadAllText(arg))
            Else
                Logins(arg.Substring(0, arg.IndexOf(":"c))) = arg.Substring(arg.IndexOf(":"c) + 1)
            End If
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1," & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New Session(client.GetStream())
            Dim worker As New Threading.Thread(Sub()
                                                   Try
                                                       session.Serve()
                                                   Catch ex As IOException
                                                   Finally
                                                       session.Database.Close()
                                                       client.Close()
                                                   End Try
                                               End Sub)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ''' <summary>Runs a T-SQL script as a DBA's tool does: batch by batch, stopping at the first error.</summary>
    Sub RunScript(script As String)
        Dim database As New Catalog()
        Try
            For Each batch In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim() <> "" Then
                    Using database.Execute(batch, New Dictionary(Of String, Object))
                    End Using
                End If
            Next
        Catch ex As SqliteException
            Console.Error.WriteLine("script stopped: " & ex.Message)
        Finally
            database.Close()
        End Try
    End Sub
End Module
