' Lets a user store a code snippet in a SQL Server database named SnipPit, along with its author,
' language, privacy flag and keywords. On load the form reads the server, author mode and password
' from a three-line ini file, may ask for a login, pre-fills the code from copytext or the
' clipboard, and fills the language list. In auto-author mode, load also makes sure the Windows
' user has an Authors row. The Add button upper-cases the key fields, creates any missing Authors
' and Languages rows, inserts the snippet, reads back its ID, and inserts one Keywords row per
' space-separated keyword. Every query opens its own connection built from the shared fields
' thedb, myusername and mypwd.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Environment

Public Class frmSnipPit

    ''' <summary>
    ''' Filled by parsekeywords from index 1. The bound of 100 gives slots 0 to 100, so a 101st
    ''' keyword raises an exception, which parsekeywords catches before closing the form.
    ''' </summary>
    Public keywords(100) As String
    ''' <summary>
    ''' Login put into every connection string as uid. It starts as the Windows user, is replaced by
    ''' the typed ID in manual mode, and is the Author value in auto-author mode.
    ''' </summary>
    Public myusername As String = Environment.UserName

    ''' <summary>
    ''' Steps run in a fixed order. The Authors and Languages rows must exist before the Snippets
    ''' insert names them, and the snippet must be inserted before its ID can be read back for the
    ''' Keywords rows. A failed row-count check exits without closing the form, while an exception
    ''' shows its message and closes it. Rows written by earlier steps stay in place when a later
    ''' step fails.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim myresults As Integer
        ' -1 is the Visual Basic value of True. It goes into the insert text as a literal, not as
        ' a parameter.
        Dim myprivate As Integer = IIf(chkPrivate.Checked, -1, 0)
        ' Upper-casing comes before any lookup, so the existence checks and the ID lookup compare
        ' the same text that gets stored.
        ucasethem()
        Dim myconstring As String
        Dim mysqlconn As SqlConnection
        Dim mysqlstr As String
        Dim mydatareader As SqlDataReader
        Dim mysqlcomm As SqlCommand
        ' Only manual mode checks the author here. In auto-author mode, Load has already done this
        ' for the login name.
        If Not autoauthor Then
            Try
                ' check to see if author exists, if not we is gon hafta add it!
                mysqlstr = "Select Author from Authors where Author=@Author"
                myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                mysqlconn = New SqlConnection(myconstring)
                mysqlcomm = New SqlCommand(mysqlstr, mysqlconn)
                mysqlcomm.Parameters.AddWithValue("@Author", txtAuthor.Text)
                mysqlconn.Open()
                mydatareader = mysqlcomm.ExecuteReader()
                If Not mydatareader.Read() Then
                    ' author does not exist in author table.  We Gotta Add it!! \8^D
                    myusername = txtAuthor.Text
                    Dim mysqlnewstr As String
                    mysqlnewstr = "Insert into Authors (Author) VALUES (@Author)"
                    myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                    Dim mysqlnewconn As SqlConnection = New SqlConnection(myconstring)
                    Dim mysqlnewcomm As SqlCommand = New SqlCommand(mysqlnewstr, mysqlnewconn)
                    mysqlnewcomm.Parameters.AddWithValue("@Author", txtAuthor.Text)
                    mysqlnewconn.Open()
                    myresults = mysqlnewcomm.ExecuteNonQuery()
                    ' ExecuteNonQuery returns the number of rows affected, and anything other than
                    ' 1 is treated as failure.
                    If myresults <> 1 Then
                        MsgBox("Error:  Could not add Author record.  Error accessing the database.")
                        mysqlnewconn.Close()
                        Exit Sub
                    End If
                    mysqlnewconn.Close()
                End If
                mydatareader.Close()
                mysqlconn.Close()
            Catch dbexcept As Exception
                ' display error message
                MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
                ' An error in the author step ends the whole add before anything else is written.
                Me.Close()
                Exit Sub
            End Try
        End If     ' end add author

        ' Same check-then-insert pattern as the author, keyed on the combo box text, so a language
        ' typed in that is not yet listed becomes a new row.
        Try
            mysqlstr = "Select Language from Languages where Language =@Language"
            myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
            Dim mylangconn As SqlConnection
            Dim mylangcomm As SqlCommand
            mylangconn = New SqlConnection(myconstring)
            mylangcomm = New SqlCommand(mysqlstr, mylangconn)
            mylangcomm.Parameters.AddWithValue("@Language", cmbLang.Text)
            mylangconn.Open()
            Dim mylangdatareader As SqlDataReader = mylangcomm.ExecuteReader()
            If Not mylangdatareader.Read() Then
                ' language does not exist in language table.  We Gotta Add it!! \8^D
                Dim mysqlnewstr As String
                mysqlnewstr = "Insert into Languages (Language) VALUES (@Language)"
                myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                Dim mysqlnewconn As SqlConnection = New SqlConnection(myconstring)
                Dim mysqlnewcomm As SqlCommand = New SqlCommand(mysqlnewstr, mysqlnewconn)
                mysqlnewcomm.Parameters.AddWithValue("@Language", cmbLang.Text)
                mysqlnewconn.Open()
                myresults = mysqlnewcomm.ExecuteNonQuery()
                If myresults <> 1 Then
                    MsgBox("Error:  Could not add Language record.  Error accessing the database.")
                    mysqlnewconn.Close()
                    Exit Sub
                End If
                mysqlnewconn.Close()
            End If
            mylangdatareader.Close()
            mylangconn.Close()
            'create sql statement, open connection and insert data
            mysqlstr = "Insert into Snippets (Name,Author,Language,Private,Description,Notes,Code) VALUES (@Name,@Author,@Language," & myprivate & ",@Description,@Notes,@Code)"
            myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
            Dim myconn As SqlConnection = New SqlConnection(myconstring)
            Dim mycomm As SqlCommand = New SqlCommand(mysqlstr, myconn)
            mycomm.Parameters.AddWithValue("@Name", txtName.Text)
            mycomm.Parameters.AddWithValue("@Author", txtAuthor.Text)
            mycomm.Parameters.AddWithValue("@Language", cmbLang.Text)
            mycomm.Parameters.AddWithValue("@Description", txtDescr.Text)
            mycomm.Parameters.AddWithValue("@Notes", txtNotes.Text)
            mycomm.Parameters.AddWithValue("@Code", txtCode.Text)
            myconn.Open()
            myresults = mycomm.ExecuteNonQuery()
            If myresults <> 1 Then
                MsgBox("Error:  Snippet not added.  Error accessing the database.")
                myconn.Close()
                Exit Sub
            End If
            myconn.Close()
            ' now lets add the keywords
            Dim mysnippetid As String
            ' The new ID is found again by Name and Author. If several snippets share that pair,
            ' the newest, with the highest ID, comes first.
            Dim mysqlidstr As String = "Select ID from snippets where Name=@Name AND Author=@Author order by ID desc"
            myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
            Dim idconn As SqlConnection = New SqlConnection(myconstring)
            Dim idcomm As SqlCommand = New SqlCommand(mysqlidstr, idconn)
            idcomm.Parameters.AddWithValue("@Name", txtName.Text)
            idcomm.Parameters.AddWithValue("@Author", txtAuthor.Text)
            idconn.Open()
            mydatareader = idcomm.ExecuteReader()
            ' No row here means the insert reported success but the lookup did not find it, so no
            ' keywords are written.
            If Not mydatareader.Read() Then
                MsgBox("Error:  Could not locate Snippet, error locating record's ID")
                mydatareader.Close()
                idconn.Close()
                Exit Sub
            End If
            ' get the id
            mysnippetid = String.Format("{0}", mydatareader(0))
            mydatareader.Close()
            idconn.Close()
            Dim mykeycount As Integer
            Dim mykeysqlstr As String
            Dim mykeycomm As SqlCommand
            Dim mykeyconn As SqlConnection
            ' Keywords are stored trimmed and upper-cased, and the text box itself is updated to
            ' match.
            txtKeywords.Text = txtKeywords.Text.Trim
            txtKeywords.Text = txtKeywords.Text.ToUpper
            mykeycount = parsekeywords(txtKeywords.Text)
            ' Runs from 1 because parsekeywords fills keywords from index 1, and a count of 0
            ' skips the loop. Each keyword gets its own connection and insert, so a word repeated
            ' in the box is inserted twice.
            For mycnt As Integer = 1 To mykeycount
                mykeysqlstr = "Insert into Keywords (ID,Keyword) VALUES (" + mysnippetid + ",@Keyword)"
                myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                mykeyconn = New SqlConnection(myconstring)
                mykeycomm = New SqlCommand(mykeysqlstr, mykeyconn)
                mykeycomm.Parameters.AddWithValue("@Keyword", keywords(mycnt))
                mykeyconn.Open()
                myresults = mykeycomm.ExecuteNonQuery()
                If myresults <> 1 Then
                    MsgBox("Error:  Could not add Keyword record.  Error accessing the database.")
                    mykeyconn.Close()
                    Exit Sub
                End If
                mykeyconn.Close()
            Next
        Catch dbexcept As Exception
            ' display error message
            MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
            Me.Close()
            Exit Sub
        End Try
        ' Reached only when every step has succeeded.
        MsgBox("Your Snippet was successfully added.")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Settings come from the ini file in order: server, author mode, password. Every connection
    ''' string depends on all three, so a read failure closes the form before any database work.
    ''' </summary>
    Private Sub frmSnipPit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myreader As StreamReader = Nothing
        Try
            myreader = My.Computer.FileSystem.OpenTextFileReader(inifile)
            thedb = Trim(myreader.ReadLine())
            ' A first line still matching the template text means the file was never edited, so
            ' the form shows the expected layout and closes.
            If thedb = "my_database_server_name[\my_instance_name(if any)]" Then
                MsgBox("You have not modified the 'SnipPit.ini' file in your '%ProgramFiles%\SnipPit' directory.  You must modify this file in order to successfully run SnipPit!", MsgBoxStyle.OkOnly, Nothing)
                MsgBox("SnipPit.ini file layout:" + Chr(13) + Chr(13) + "line 1: the name of your SQL Server (and instance if you have one)" + Chr(13) + "line 2: -1 (for autoauthor mode - recommended) or 0 (for manual author mode)" + Chr(13) + "line 3: blank/empty or your clear-text password to your SQL Server")
                myreader.Close()
                Me.Close()
                Exit Sub
            End If
            ' Visual Basic converts the line text to Boolean, so -1 gives True and 0 gives False.
            autoauthor = myreader.ReadLine()
            mypwd = Trim(myreader.ReadLine())
            myreader.Close()
        Catch dbexcept As Exception
            ' display error message
            MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
            If myreader IsNot Nothing Then myreader.Close()
            Me.Close()
            Exit Sub
        End Try
        lblThedb.Text = thedb
        lblThedb.Update()
        ' Manual mode asks for a login ID and tests it with a trivial query. A bad login makes
        ' Open throw, which lands in the Catch.
        If Not autoauthor Then
            myusername = InputBox("You are not using AutoAuthor mode, please enter your SnipPit login ID:", "Author/Login ID", "")
            myusername = Trim(myusername)
            Try
                Dim mysqlstr As String
                Dim myconstring As String
                Dim mysqlconn As SqlConnection
                Dim mysqlcomm As SqlCommand
                Dim mydatareader As SqlDataReader
                mysqlstr = "Select 'Hello World'"
                myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                mysqlconn = New SqlConnection(myconstring)
                mysqlcomm = New SqlCommand(mysqlstr, mysqlconn)
                mysqlconn.Open()
                mydatareader = mysqlcomm.ExecuteReader()
                ' This query returns one row, so this branch runs only if the reader yields none.
                ' It then closes this form and opens frmSnipPit_Get instead.
                If Not mydatareader.Read() Then
                    MsgBox("Invalid username, please retry ...")
                    mydatareader.Close()
                    mysqlconn.Close()
                    Dim myform As frmSnipPit_Get
                    myform = New frmSnipPit_Get()
                    Me.Close()
                    myform.Show()
                    Exit Sub
                End If
                mydatareader.Close()
                mysqlconn.Close()
            Catch dbexcept As Exception
                ' display error message
                MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
                Me.Close()
            End Try
        End If
        lblDB.Text = myusername
        lblDB.Update()
        ' copytext, if set before load, takes priority; otherwise the clipboard text is used.
        txtCode.Text = copytext
        If txtCode.Text = "" Then
            txtCode.Text = My.Computer.Clipboard.GetText
        End If
        Try
            Dim myreader2 As SqlDataReader
            Dim mysqlstr2, myconstring2 As String
            ' Fills the dropdown with existing languages. A failure only shows a message, leaving
            ' the list empty and the form open.
            mysqlstr2 = "Select Language from Languages"
            myconstring2 = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
            Dim mysqlconn2 As SqlConnection = New SqlConnection(myconstring2)
            Dim mysqlcomm2 As SqlCommand = New SqlCommand(mysqlstr2, mysqlconn2)
            mysqlconn2.Open()
            myreader2 = mysqlcomm2.ExecuteReader()
            Do While myreader2.Read()
                cmbLang.Items.Add(String.Format("{0}", myreader2(0)))
            Loop
            myreader2.Close()
            mysqlconn2.Close()
        Catch dbexcept As Exception
            ' display error message
            MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
        End Try
        ' Auto-author mode locks the author box to the login name and makes sure that name has an
        ' Authors row, which is why btnAdd skips its own author check in this mode.
        If autoauthor Then
            txtAuthor.Enabled = False
            txtAuthor.TabStop = False
            txtAuthor.Text = ""
            txtAuthor.Text = myusername
            ' An empty login name skips the Authors check.
            If Not txtAuthor.Text = "" Then
                Try
                    ' check to see if author exists, if not we is gon hafta add it!
                    Dim mysqlstr As String
                    Dim myconstring As String
                    Dim myconn As SqlConnection
                    Dim mycomm As SqlCommand
                    Dim thereader As SqlDataReader
                    Dim myresults As Integer
                    mysqlstr = "Select Author from Authors where Author=@Author"
                    myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                    myconn = New SqlConnection(myconstring)
                    mycomm = New SqlCommand(mysqlstr, myconn)
                    mycomm.Parameters.AddWithValue("@Author", myusername)
                    myconn.Open()
                    thereader = mycomm.ExecuteReader()
                    If Not thereader.Read() Then
                        ' author does not exist in author table.  We Gotta Add it!! \8^D
                        Dim mysqlnewstr As String
                        mysqlnewstr = "Insert into Authors (Author) VALUES (@Author)"
                        myconstring = "server=" + thedb + ";uid=" + myusername + ";pwd=" + mypwd + ";initial catalog=""SnipPit"""
                        Dim mysqlnewconn As SqlConnection = New SqlConnection(myconstring)
                        Dim mysqlnewcomm As SqlCommand = New SqlCommand(mysqlnewstr, mysqlnewconn)
                        mysqlnewcomm.Parameters.AddWithValue("@Author", myusername)
                        mysqlnewconn.Open()
                        myresults = mysqlnewcomm.ExecuteNonQuery()
                        mysqlnewconn.Close()
                    End If
                    thereader.Close()
                    myconn.Close()
                Catch dbexcept As Exception
                    ' display error message
                    MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
                    Me.Close()
                End Try
            End If     ' end add author
        End If   ' end if autoauthor
    End Sub

    ''' <summary>
    ''' Author is left as typed in auto-author mode, where it holds the login name checked at load.
    ''' </summary>
    Private Sub ucasethem()
        txtName.Text = txtName.Text.ToUpper
        cmbLang.Text = cmbLang.Text.ToUpper
        If Not autoauthor Then
            txtAuthor.Text = txtAuthor.Text.ToUpper
        End If
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe, which is the SQL string-literal escape: for example, it's becomes
    ''' it''s. Mid is 1-based, so the loop runs from 1 to Length.
    ''' </summary>
    Private Sub parsecode()
        Dim myemark As String = """"
        Dim myecomma As String = "'"
        Dim mynewstring As String
        mynewstring = ""
        Try
            Dim myindex As Integer
            For myindex = 1 To txtCode.Text.Length
                mynewstring = mynewstring + Mid(txtCode.Text, myindex, 1)
                If Mid(txtCode.Text, myindex, 1) = myecomma Then
                    mynewstring = mynewstring + myecomma
                End If
            Next myindex
            txtCode.Text = mynewstring
        Catch parseexcept As Exception
            ' display error message
            MsgBox("Error:" + Chr(13) + Chr(10) + parseexcept.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub btnClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClip.Click
        ' Replaces the code box with the current clipboard text, discarding whatever was there.
        txtCode.Text = My.Computer.Clipboard.GetText
    End Sub

    ''' <summary>
    ''' Splits on spaces into keywords(1..n) and returns n; index 0 stays unused. For
    ''' example, "SQL JOIN DATE" gives keywords(1)="SQL", (2)="JOIN", (3)="DATE" and returns 3. An
    ''' empty string returns 0.
    ''' </summary>
    Private Function parsekeywords(ByVal mystring As String) As Integer
        Dim myspace As String = " "
        Dim myarraycount As Integer = 0
        Dim mynewstring As String = ""
        mynewstring = Trim(mystring)
        Try
            ' Testing IndexOf > 0 is enough because the text is trimmed here and LTrimmed in the
            ' loop, so a space never sits at index 0.
            If mynewstring.IndexOf(myspace) > 0 Then
                myarraycount = myarraycount + 1
                ' Mid(s, 1, n) takes the n characters before a space at index n. For example, "SQL
                ' JOIN" has its space at 3, which gives "SQL".
                keywords(myarraycount) = Mid(mynewstring, 1, mynewstring.IndexOf(myspace))
            End If
            Do While mynewstring.IndexOf(myspace) > 0
                ' IndexOf is 0-based and Mid is 1-based, so +1 gives the space's position and
                ' another +1 starts just after it. "JOIN DATE" has its space at index 4, so Mid
                ' from 6 gives "DATE". LTrim drops any further spaces between the words.
                mynewstring = LTrim(Mid(mynewstring, mynewstring.IndexOf(myspace) + 2, mynewstring.Length))
                ' Each pass stores the word before the next space. The last word has no space
                ' after it, so it is stored after the loop.
                If mynewstring.IndexOf(myspace) > 0 Then
                    myarraycount = myarraycount + 1
                    keywords(myarraycount) = Mid(mynewstring, 1, mynewstring.IndexOf(myspace))
                End If
            Loop
            ' This tests the untrimmed input, so a string of only spaces still counts one keyword,
            ' an empty one.
            If mystring.Length > 0 Then
                myarraycount = myarraycount + 1
                keywords(myarraycount) = Mid(mynewstring, 1, mynewstring.Length)
            End If
        Catch dbexcept As Exception
            ' display error message
            MsgBox("Error:" + Chr(13) + Chr(10) + dbexcept.Message)
            ' The count is still returned after the message and Close. On overflow it has already
            ' been incremented for the slot that failed.
            Me.Close()
        End Try
        Return myarraycount
    End Function

    ''' <summary>
    ''' Code text handed in before the form loads. When it is empty, Load uses the clipboard
    ''' instead.
    ''' </summary>
    Public copytext As String = ""
    ''' <summary>
    ''' Overwritten from the second ini line. True means the login name is used as the author.
    ''' </summary>
    Public autoauthor As Boolean = True
    ''' <summary>
    ''' SQL Server name from the first ini line, also shown in lblThedb.
    ''' </summary>
    Public thedb As String = ""
    ''' <summary>
    ''' The three-line settings file, read once in Load.
    ''' </summary>
    Public inifile As String = "C:\\Program Files\\SnipPit\\SnipPit.ini"
    ''' <summary>
    ''' Password from the third ini line, which may be empty.
    ''' </summary>
    Public mypwd As String = ""
End Class
