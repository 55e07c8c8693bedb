' Test harness for the forms: an X display, and a watcher that reads and answers the
' message boxes and input boxes that the forms show, one UI thread a test.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Harness
    ''' <summary>The text of every message box shown, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>What the next input boxes are answered with.</summary>
    Public Shared ReadOnly Answers As New Queue(Of String)
    ''' <summary>The working folder, where the forms' settings path C:\Program Files\SnipPit\ lies.</summary>
    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "snippit-tests-" & Process.GetCurrentProcess().Id)

    Private Shared server As Process
    ''' <summary>The stand-in's address, once Database has started it.</summary>
    Public Shared Address As String

    Shared Sub New()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
            Dim display = Process.Start("Xvfb", ":97 -screen 0 1280x1024x24")
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() display.Kill()
            Threading.Thread.Sleep(1000)
            Environment.SetEnvironmentVariable("DISPLAY", ":97")
        End If
        Directory.CreateDirectory(Path.Combine(Folder, "C:", "Program Files", "SnipPit"))
        Environment.CurrentDirectory = Folder
    End Sub

    ''' <summary>
    ''' Starts the SQL Server stand-in once, with the schema and the logins of this user and BOB
    ''' (password "secret"), and empties its tables. Gives the server's address.
    ''' </summary>
    Public Shared Function Database() As String
        If server Is Nothing Then
            Dim built As String = AppDomain.CurrentDomain.BaseDirectory
            Dim dll As String = Path.GetFullPath(Path.Combine(built, "..", "..", "..", "..", "stubs", "SqlServer", "bin", New DirectoryInfo(built).Parent.Name, "net10.0", "SqlServer.dll"))
            server = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" 0 ""{1}"" ""{2}"" ""{3}:secret"" BOB:secret", dll, Path.Combine(Folder, "data"), Path.Combine(built, "SnipPit.sql"), Environment.UserName)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() server.Kill()
            Address = server.StandardOutput.ReadLine().Replace("listening on ", "")
        End If
        Execute("Delete from Keywords; Delete from Snippets; Delete from Authors; Delete from Languages")
        Return Address
    End Function

    ''' <summary>Runs SQL on the stand-in as this user; gives the first column of each row.</summary>
    Public Shared Function Execute(ByVal sql As String) As List(Of String)
        Dim values As New List(Of String)
        Using connection As New Data.SqlClient.SqlConnection("server=" & Address & ";uid=" & Environment.UserName & ";pwd=secret;initial catalog=SnipPit")
            connection.Open()
            Using reader = New Data.SqlClient.SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    values.Add(String.Format("{0}", reader(0)))
                End While
            End Using
        End Using
        Return values
    End Function

    ''' <summary>Writes the forms' settings file: the three lines of SnipPit.ini.</summary>
    Public Shared Sub Settings(ByVal ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(Folder, "C:", "Program Files", "SnipPit", "SnipPit.ini"), lines)
    End Sub

    ''' <summary>Runs a test body on a UI thread of its own, with the dialog watcher going.</summary>
    Public Shared Sub Run(ByVal body As Action)
        Messages.Clear()
        Answers.Clear()
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                Dim watcher As New Timer With {.Interval = 50}
                AddHandler watcher.Tick, AddressOf Answer
                watcher.Start()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
                watcher.Stop()
                For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                    form.Dispose()
                Next
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Finds a control of a form by its name.</summary>
    Public Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Click(ByVal form As Form, ByVal name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    Private Shared Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If form.Modal AndAlso form.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                form.DialogResult = DialogResult.OK
            ElseIf form.Modal AndAlso form.AcceptButton IsNot Nothing Then
                Dim box As TextBox = form.Controls.OfType(Of TextBox)().First()
                box.Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                form.AcceptButton.PerformClick()
            End If
        Next
    End Sub
End Class
