Public Class frmSnipPit_Get
    'Public variables
    Public keywords(100) As String
    ''' <summary>
    ''' Slot i holds the text of list item i while it is checked, otherwise an empty string. There
    ''' are 1001 slots, 0 to 1000.
    ''' </summary>
    Public langs(1000) As String
    Public myusername As String = Environment.UserName       'SET YOUR DEFAULT USERNAME VALUE HERE
    Public copytext As String = ""
    Public autoauthor As Boolean = True                'SET THIS = TRUE FOR AUTHOR = DEFAULT USERNAME, = FALSE FOR MANUAL ENTRY OF AUTHOR VALUE
    Public thedb As String = "sqlhost.example"        'THIS DEFINES THE LOCATION OF YOUR SQL SERVER
    Public langselected As Integer = 0               'THIS IS A COUNTER FOR HOW MANY LANGUAGES SELECTED
    Public maxlang As Integer = 0              'THIS IS THE MAXIMUM INDEX POINTER VALUE FOR THE LANGUAGES ARRAY
    Public langsclause As String = ""            'THIS IS THE LANGUAGES PORTION OF THE SELECT CLAUSE
    Public alllangselect As Boolean = False         'THIS KEEPS TRACK OF THE 'NO LANGUAGE SELECTED' EVENT VS. THE LANGUAGE UNSELECT EVENT
    Public keywordsclause As String = ""            'THIS IS THE KEYWORDS PORTION OF THE SQL SELECT CLAUSE
    Public inifile As String = "C:\\Program Files\\SnipPit\\SnipPit.ini"    'THIS IS THE DEFAULT LOCATION FOR THE SNIPPIT.INI (CONFIGURATION) FILE  **MUST CHANGE IS ANYTHING ELSE
    Public mypwd As String = ""
    Private m_objDTE As EnvDTE.DTE


    'THE FOLLOWING PARSES THE KEYWORDS ENTERED, TRIMMING THE STRING AND PULLING OUT, ONE BY ONE, EACH
    'SPACE-SEPARATED KEYWORD AND ASSIGNING THEM IN THE KEYWORDS ARRAY.
    Private Function parsekeywords(ByVal mystring As String) As Integer
        Dim delimiter As String = " "
        Dim myarraycount As Integer
        Dim mysubstr As String = ""

        ' Keywords are stored from slot 1, so the count returned is also the highest slot filled
        ' and matches @kw1..@kwN in the search.
        myarraycount = 0
        mysubstr = Trim(mystring)
        Try
            If (mysubstr.IndexOf(delimiter) > 0) Then
                myarraycount = myarraycount + 1
                keywords(myarraycount) = Mid(mysubstr, 1, mysubstr.IndexOf(delimiter))
            End If
            Do While (mysubstr.IndexOf(delimiter) > 0)
                ' IndexOf is zero-based and Mid is one-based, so start IndexOf + 2 is the
                ' character just after the space. Example: in "SQL JOIN" the space is at 3, so Mid
                ' starts at 5 and leaves "JOIN". LTrim drops any further spaces between the words.
                mysubstr = LTrim(Mid(mysubstr, mysubstr.IndexOf(delimiter) + 2, mysubstr.Length))
                If (mysubstr.IndexOf(delimiter) > 0) Then
                    myarraycount = myarraycount + 1
                    keywords(myarraycount) = Mid(mysubstr, 1, mysubstr.IndexOf(delimiter))
                End If
            Loop
            ' The last word has no space after it and is added here. Example: "SQL JOIN" gives
            ' keywords(1) = "SQL" and keywords(2) = "JOIN", and returns 2. An empty string returns
            ' 0.
            If (mystring.Length > 0) Then
                myarraycount = myarraycount + 1
                keywords(myarraycount) = Mid(mysubstr, 1, mysubstr.Length)
            End If
            Return myarraycount
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
        End Try
    End Function

    'THIS IS THE SEARCH BUTTON EVENT HANDLER.  IT CONSTRUCTS THE SQL SELECT STATEMENT
    'FROM THE SELECT CRITERIA ENTERED BY THE USER.
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' INTERSECT keeps only rows that appear, with identical values in all nine columns, in
        ' both Snippets and SnippetsKeywords. It returns them without duplicates, so a snippet
        ' matching several keywords is listed once. Every filter built below is appended to the
        ' second SELECT only.
        Dim myselect As String = "Select ID,Name,Author,Language,Description,Notes,Created,Code,Private from Snippets INTERSECT Select ID,Name,Author,Language,Description,Notes,Created,Code,Private from SnippetsKeywords "
        Dim myselectbase As String = "where 1=1"
        Dim myselectauthorprivate As String = " and (Private=0 or (Private=1 and Author=@user)) and Author like '%'"
        Dim myselectnamebase As String
        Dim numkeywords As Integer
        Dim conn As String
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As DataSet
        Dim dbconn As SqlClient.SqlConnection
        Dim dbcmd As SqlClient.SqlCommand

        txtKeywords.Text = txtKeywords.Text.Trim()     'trim whitespace from keywords text
        ' Keywords are upper-cased before parsing, so the @kw parameter values are always upper
        ' case.
        txtKeywords.Text = txtKeywords.Text.ToUpper()
        numkeywords = parsekeywords(txtKeywords.Text)    'this parses the keywords entered into the Keywords array
        txtName.Text = Trim(txtName.Text)
        cmbAuthor.Text = Trim(cmbAuthor.Text)
        Try
            If (txtName.Text.Length > 0) Then
                myselectnamebase = " and Name like @name"
                myselectbase = myselectbase & myselectnamebase
            End If
            If ((cmbAuthor.Text.Length > 0) And (cmbAuthor.Text <> "ALL")) Then
                myselectauthorprivate = " and (Private=0 or (Private=1 and Author=@user)) and Author=@author"
            End If

            myselectbase = myselectbase & myselectauthorprivate

            ' langsclause is a field rebuilt only here. When no language is checked it is not
            ' appended, so an old value has no effect.
            If (langselected > 0) Then
                If (langselected = 1) Then
                    Dim i As Integer
                    ' With exactly one language checked, the only filled slot sets the clause.
                    ' Parameter names use the array index, e.g. langs(3) becomes @lang3, the same
                    ' index used when the parameters are added below.
                    For i = 0 To maxlang
                        If (Not String.IsNullOrEmpty(langs(i))) Then
                            langsclause = " and (Language=@lang" & i & ")"
                        End If
                    Next
                Else
                    Dim t As Integer
                    Dim j As Integer
                    ' The first filled slot opens the clause and the second loop starts at that
                    ' same slot. Example: langs(2) and langs(5) filled gives " and
                    ' (Language=@lang2 OR Language=@lang2 OR Language=@lang5)".
                    For j = 0 To maxlang
                        If (Not String.IsNullOrEmpty(langs(j))) Then
                            langsclause = " and (Language=@lang" & j
                            Exit For
                        End If
                    Next
                    For t = j To maxlang
                        If (Not String.IsNullOrEmpty(langs(t))) Then
                            langsclause = langsclause & " OR Language=@lang" & t
                        End If
                    Next
                    langsclause = langsclause & ")"
                End If
                myselectbase = myselectbase & langsclause
            End If

            If (numkeywords > 0) Then
                keywordsclause = " and (Keyword=@kw1"
                Dim k As Integer
                For k = 2 To numkeywords
                    keywordsclause = keywordsclause & " OR Keyword=@kw" & k
                Next
                keywordsclause = keywordsclause & ")"
                myselectbase = myselectbase & keywordsclause
            End If

            myselect = myselect & myselectbase
            ' The SQL login is the user name plus the ini password. The catalog name SnipPit is
            ' wrapped in double quotes.
            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)


            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(myselect, dbconn)
            ' @user, @name and @author are always added, even when the text uses only @user.
            dbcmd.Parameters.AddWithValue("@user", myusername)
            dbcmd.Parameters.AddWithValue("@name", "%" & txtName.Text & "%")
            dbcmd.Parameters.AddWithValue("@author", cmbAuthor.Text)
            Dim p As Integer
            ' This uses the same test as the clause builder, so a parameter exists for every
            ' @langN in the statement.
            For p = 0 To maxlang
                If (Not String.IsNullOrEmpty(langs(p))) Then
                    dbcmd.Parameters.AddWithValue("@lang" & p, langs(p))
                End If
            Next
            For p = 1 To numkeywords
                dbcmd.Parameters.AddWithValue("@kw" & p, keywords(p))
            Next
            da = New SqlClient.SqlDataAdapter(dbcmd)
            ds = New DataSet()
            ' Fill opens and closes the connection itself when it is closed, so no explicit Open
            ' is needed here.
            da.Fill(ds, "SnippetsKeywords")
            lblNumrows.Text = ds.Tables("SnippetsKeywords").Rows.Count.ToString()    'display number of rows returned
            lblNumrows.Update()
            dgvSnippets.DataSource = ds.Tables("SnippetsKeywords")

            ' Column indexes follow the order of the select list: 0 is ID, 2 is Author and 7 is
            ' Code. The copy, delete, flip, save and selection handlers read cells by these
            ' indexes, so reordering the select list changes what they read.
            dgvSnippets.Columns(0).Visible = False       'hide the ID column
            dgvSnippets.Columns(7).Visible = False       'hide the Code column
            dbconn.Close()


        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
        End Try
    End Sub

    'THE FOLLOWING CLOSES THE APPLICATION
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    'THE FOLLOWING IS THE APPLICATION LOAD EVENT.  IT READS FROM A CONFIGURATION FILE.  AND ALSO
    'CONNECTS TO THE DATABASE TO GET THE LIST OF LANGUAGES OFFERED.
    Private Sub frmSnipPit_Get_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This clears the language slots and sets maxlang to 0 before any item can be checked.
            nukearray()
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
        End Try
        Dim myFile As System.IO.StreamReader = Nothing
        Try
            myFile = My.Computer.FileSystem.OpenTextFileReader(inifile)   'Open text file to read ini from
            thedb = Trim(myFile.ReadLine())       ' Read line from file and assign it to the global variable for use by this proc/form
            If (thedb = "my_database_server_name[\my_instance_name(if any)]") Then
                MsgBox("You have not modified the 'SnipPit.ini' file in your '%ProgramFiles%\SnipPit' directory.  You must modify this file in order to successfully run SnipPit!")
                MsgBox("SnipPit.ini file layout:" & Chr(13) & Chr(13) & "line 1: the name of your SQL Server (and instance if you have one)" & Chr(13) & "line 2: -1 (for autoauthor mode - recommended) or 0 (for manual author mode)" & Chr(13) & "line 3: blank/empty or your clear-text password to your SQL Server")
                myFile.Close()    ' Close text file
                Me.Close()        ' Close application
                Exit Sub
            End If
            ' Converting a String to Boolean accepts "-1" (True), "0" (False) and "True"/"False".
            ' Any other text throws, and the catch closes the form.
            autoauthor = CType(myFile.ReadLine(), Boolean)
            mypwd = Trim(myFile.ReadLine())       ' Read line from file and assign it to the global variable for use by this proc/form
            myFile.Close()    ' Close text file
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
            If myFile IsNot Nothing Then myFile.Close()
            Me.Close()        ' Close application
            Exit Sub
        End Try

        lblThedb.Text = thedb
        lblThedb.Update()

        Dim conn As String
        Dim dbconn As SqlClient.SqlConnection = Nothing
        Dim mysel As String
        Dim dbcmd As SqlClient.SqlCommand
        Dim dbreader As SqlClient.SqlDataReader
        Dim myform As SnipPit.frmSnipPit_Get


        'THE FOLLOWING ESTABLISHES CONNECTION FOR THE SELECT STATEMENT TO FILL THE LANGUAGES
        'CHECKED LIST BOX
        If (autoauthor = False) Then
            myusername = InputBox("You are not using AutoAuthor mode, please enter your SnipPit login ID:", "Author/Login ID")
            myusername = Trim(myusername)
            Try
                ' This trivial query only tests the entered login. A rejected login throws on Open
                ' and the form closes.
                mysel = "Select 'Hello World'"
                conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)
                dbconn = New SqlClient.SqlConnection(conn)
                dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
                dbconn.Open()
                dbreader = dbcmd.ExecuteReader()
                If (dbreader.Read()) Then
                Else
                    MsgBox("Invalid username, please retry ...")
                    dbreader.Close()
                    dbconn.Close()
                    ' When the probe returns no row, a fresh form is shown so the user can enter
                    ' the login again.
                    myform = New SnipPit.frmSnipPit_Get
                    Me.Close()
                    myform.Show()
                    Exit Sub
                End If
                dbreader.Close()
                dbconn.Close()
            Catch ex As Exception
                MsgBox("Error:" + Constants.vbCrLf + ex.Message)
                Me.Close()
            End Try
        End If
        lblDB.Text = myusername             'DISPLAY THE CURRENT USERNAME ON FORM
        lblDB.Update()

        'THE FOLLOWING FILLS THE LANGUAGE CHECKED LISTBOX FROM THE 'Languages' TABLE IN THE DB
        Try
            mysel = "Select Language from Languages"
            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)
            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
            dbconn.Open()
            dbreader = dbcmd.ExecuteReader()
            While (dbreader.Read())
                chklbLang.Items.Add(String.Format("{0}", dbreader(0)))
            End While
            dbreader.Close()
            dbconn.Close()
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
            If dbconn IsNot Nothing Then dbconn.Close()
        End Try

        Try
            mysel = "Select Author from Authors"
            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)
            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
            dbconn.Open()
            dbreader = dbcmd.ExecuteReader()
            While (dbreader.Read())
                cmbAuthor.Items.Add(String.Format("{0}", dbreader(0)))
            End While
            dbreader.Close()
            dbconn.Close()
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
            If dbconn IsNot Nothing Then dbconn.Close()
        End Try

    End Sub

    'THIS IS THE EVENT HANDLER TO CAPTURE THE ITEMS CHECKED IN THE LANGUAGES CHECKED LISTBOX
    'IT KEEPS TRACK OF THE ITEMS ADDED/REMOVED BY THE USER BY STORING A COUNT AND STORING THE
    'ITEMS CHECKED/UNCHECKED TO THE LANGUAGES ARRAY
    Private Sub chklbLang_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklbLang.ItemCheck
        ' btnLang sets alllangselect while it unchecks every item, so those events change neither
        ' the count nor the slots it has already cleared.
        If (alllangselect = False) Then
            Try
                ' ItemCheck fires before the check state changes, so NewValue is the state being
                ' applied.
                If (e.NewValue() = CheckState.Checked) Then
                    ' maxlang only grows here and is reset to 0 only by nukearray. Loops up to
                    ' maxlang therefore pass unchecked slots, which hold empty strings and are
                    ' skipped.
                    If (e.Index > maxlang) Then
                        maxlang = e.Index
                    End If
                    langselected = langselected + 1
                    ' The text comes from SelectedItem rather than from e.Index, so this relies on
                    ' the item being checked also being the selected one, as with a CheckOnClick
                    ' click.
                    langs(e.Index) = chklbLang.SelectedItem.ToString()
                ElseIf (e.NewValue() = CheckState.Unchecked) Then
                    langs(e.Index) = ""
                    langselected = langselected - 1
                End If
            Catch ex As Exception
                MsgBox("Error:" + Constants.vbCrLf + ex.Message)
            End Try
        End If

    End Sub

    'THIS IS THE EVENT HANDLER FOR A USER SELECTED RECORD/SNIPPET.  IT COPIES THE CODE PORTION
    'TO THE CLIPBOARD FROM WHERE IT CAN BE PASTED INTO THE DOCUMENT POSITION BY THE USER
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            ' SelectedRows is empty unless a whole row is selected through the row header. Item(0)
            ' then throws, and the catch explains how to select. MultiSelect is off, so there is
            ' at most one row.
            My.Computer.Clipboard.SetText(dgvSnippets(7, dgvSnippets.SelectedRows.Item(0).Index).Value.ToString())
            MsgBox("your code snippet is now in the clipboard, paste away...")
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("Error: You did not select a record properly. To properly select a record, click the cursor on the far left column (the row pointer) which will highlight the entire row and then press the 'Copy To Clipboard' button")
        End Try
    End Sub

    'THIS DELETES A USER SELECTED RECORD/SNIPPET. ONLY ALLOW THE USER TO DELETE A SNIPPET THAT IS
    'OWNED BY THE CURRENT SIGNED IN USER (THAT THEY ARE THE SNIPPET AUTHOR)
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim conn As String
        Dim dbconn As SqlClient.SqlConnection = Nothing
        Dim dbcmd As SqlClient.SqlCommand
        Dim mysel As String
        Dim myid As Integer
        Dim myrows As Integer
        Dim myauthor As String

        Try
            myid = CType(dgvSnippets(0, dgvSnippets.SelectedRows.Item(0).Index).Value.ToString(), Integer)
            myauthor = Trim(CType(dgvSnippets(2, dgvSnippets.SelectedRows.Item(0).Index).Value(), String))
            ' Ownership is checked only here, against the grid's trimmed Author cell. The
            ' statement itself filters only on ID.
            If (myauthor <> myusername) Then
                MsgBox("Sorry, the selected snippet is not yours to delete.")
                Exit Sub
            End If

            ' myid was converted to Integer, so only digits reach the concatenated statement.
            mysel = "Delete from Snippets Where ID=" & myid

            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)

            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
            dbconn.Open()
            myrows = dbcmd.ExecuteNonQuery()
            ' Anything other than exactly one affected row is reported as a failure.
            If (myrows <> 1) Then
                MsgBox("Error:  Snippet not deleted.  Error accessing the database.")
                dbconn.Close()
                Exit Sub
            End If

            txtCode.Text = ""

            dbconn.Close()
            MsgBox("Snippet was successfully deleted.")

            ' This re-runs the search with the current criteria to refresh the grid.
            Call btnSearch_Click(sender, e)     'Refresh datagridview virtual control
        Catch ex As Exception
            MsgBox("Error: You did not select a record properly. To properly select a record, click the cursor on the far left column (the row pointer) which will highlight the entire row and then press the 'Copy To Clipboard' button")
            If dbconn IsNot Nothing Then dbconn.Close()
        End Try
    End Sub


    'This event sets the Private value of the specified record to False.
    'It makes the snippet Public.
    Private Sub btnFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlip.Click
        Dim conn As String
        Dim dbconn As SqlClient.SqlConnection = Nothing
        Dim dbcmd As SqlClient.SqlCommand
        Dim mysel As String
        Dim myid As Integer
        Dim myrows As Integer
        Dim myauthor As String

        Try
            myid = CType(dgvSnippets(0, dgvSnippets.SelectedRows.Item(0).Index).Value.ToString(), Integer)
            myauthor = Trim(CType(dgvSnippets(2, dgvSnippets.SelectedRows.Item(0).Index).Value(), String))
            If (myauthor <> myusername) Then
                MsgBox("Sorry, the selected snippet is not yours to edit.")
                Exit Sub
            End If
            mysel = "Update Snippets Set Private=" & "0" & " Where ID=" & myid

            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)

            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
            dbconn.Open()
            myrows = dbcmd.ExecuteNonQuery()
            If (myrows <> 1) Then
                MsgBox("Error:  Snippet not made 'Public'.  Error accessing the database.")
                dbconn.Close()
                Exit Sub
            End If

            dbconn.Close()
            MsgBox("Snippet was successfully made 'Public'.")

            Call btnSearch_Click(sender, e)     'Refresh datagridview virtual control
        Catch ex As Exception
            MsgBox("Error: You did not select a record properly. To properly select a record, click the cursor on the far left column (the row pointer) which will highlight the entire row and then press the 'Copy To Clipboard' button")
            If dbconn IsNot Nothing Then dbconn.Close()
        End Try
    End Sub

    'THE FOLLOWING DE-SELECTS ALL LANGUAGES (IN THE CHECKED LISTBOX) SO THAT ALL LANGUAGES ARE 
    'SEARCHED NOW.  THE LANGUAGES PORTION OF THE SQL SELECT STATEMENT IS REMOVED SO ALL LANGUAGES ARE RETRIEVED.
    Private Sub btnLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLang.Click
        Dim i As Integer
        Try
            alllangselect = True
            langselected = 0
            ' The slots and maxlang are cleared here because the uncheck events below are ignored
            ' while alllangselect is True.
            nukearray()
            For i = 0 To chklbLang.Items().Count - 1
                chklbLang.SetItemChecked(i, False)
            Next i
            alllangselect = False
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
        End Try
    End Sub

    'THE FOLLOWING DE-POPULATES THE LANGUAGES ARRAY
    Private Sub nukearray()
        Dim i As Integer
        maxlang = 0
        Try
            For i = 0 To langs.Length - 1
                langs(i) = ""
            Next
        Catch ex As Exception
            MsgBox("Error:" + Constants.vbCrLf + ex.Message)
        End Try
    End Sub

    'THE FOLLOWING COPIES THE THE CODE PORTION OF A CHOSEN ENTRY TO THE CODE TEXT BOX ON THE FORM
    Private Sub dgvSnippets_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvSnippets.SelectionChanged
        Try
            ' When no whole row is selected, Item(0) throws, the exception is ignored, and txtCode
            ' keeps its previous text.
            txtCode.Text = dgvSnippets(7, dgvSnippets.SelectedRows.Item(0).Index).Value.ToString()
        Catch ex As Exception
        End Try
    End Sub


    'THIS UPDATES THE CODE OF THE CURRENT (SELECTED) SNIPPET/ROW.
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim conn As String
        Dim dbconn As SqlClient.SqlConnection = Nothing
        Dim dbcmd As SqlClient.SqlCommand
        Dim mysel As String
        Dim myid As Integer
        Dim myrows As Integer
        Dim myauthor As String

        Try
            myid = CType(dgvSnippets(0, dgvSnippets.SelectedRows.Item(0).Index).Value.ToString(), Integer)
            myauthor = Trim(CType(dgvSnippets(2, dgvSnippets.SelectedRows.Item(0).Index).Value(), String))
            If (myauthor <> myusername) Then
                MsgBox("Sorry, the selected snippet is not yours to change.")
                Exit Sub
            End If
            ' The new code goes in as a parameter, so any text in txtCode is stored as entered.
            mysel = "Update Snippets set Code=@code from Snippets Where ID=" & myid

            conn = "server=" & thedb & ";uid=" & myusername & ";pwd=" & mypwd + ";initial catalog=" & Chr(34) & "SnipPit" & Chr(34)

            dbconn = New SqlClient.SqlConnection(conn)
            dbcmd = New SqlClient.SqlCommand(mysel, dbconn)
            dbcmd.Parameters.AddWithValue("@code", txtCode.Text)
            dbconn.Open()
            myrows = dbcmd.ExecuteNonQuery()
            If (myrows <> 1) Then
                MsgBox("Error:  Snippet not saved.  Error accessing the database.")
                dbconn.Close()
                Exit Sub
            End If

            dbconn.Close()
            MsgBox("Snippet was successfully updated.")

            Call btnSearch_Click(sender, e)     'Refresh datagridview virtual control
        Catch ex As Exception
            MsgBox("Error: No Snippet record was selected. To properly select a record, click the cursor on the far left column (the row pointer) which will highlight the entire row and then press the 'Save Changes' button")
            If dbconn IsNot Nothing Then dbconn.Close()
        End Try

    End Sub
End Class
