Public Class SearchFormTests
    <Fact>
    Public Sub UneditedSettingsFileShowsTwoMessagesAndClosesTheForm()
        ' Copies the unedited SnipPit.ini from the build output over the settings path, in place
        ' of lines written by Harness.Settings.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SnipPit.ini"), Path.Combine(Harness.Folder, "C:", "Program Files", "SnipPit", "SnipPit.ini"), True)
        Harness.Run(
            Sub()
                Dim form As New SnipPit.frmSnipPit_Get()
                form.Show()
                Assert.Equal(2, Harness.Messages.Count)
                Assert.StartsWith("You have not modified the 'SnipPit.ini' file", Harness.Messages(0))
                Assert.StartsWith("SnipPit.ini file layout:", Harness.Messages(1))
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub

    ''' <summary>
    ''' Empties the database and adds three snippets: this user's public OPEN FILE (VB; FILE, IO),
    ''' BOB's public JOIN TABLES (SQL; JOIN) and BOB's private SECRET (CSHARP; no keyword).
    ''' </summary>
    Private Shared Sub Seed(ByVal mode As String)
        ' Database() empties all four tables first, so each Seed starts from the same three
        ' snippets.
        Harness.Settings(Harness.Database(), mode, "secret")
        ' The keyword rows take their ID from Snippets by name, so they match whatever IDs the
        ' server gave the snippets.
        Harness.Execute("Insert into Authors (Author) VALUES ('" & Environment.UserName & "'), ('BOB');" &
                        "Insert into Languages (Language) VALUES ('VB'), ('SQL'), ('CSHARP');" &
                        "Insert into Snippets (Name,Author,Language,Private,Description,Notes,Code) VALUES " &
                        "('OPEN FILE','" & Environment.UserName & "','VB',0,'','','code of open file'), ('JOIN TABLES','BOB','SQL',0,'','','code of join')," &
                        "('SECRET','BOB','CSHARP',1,'','','code of secret');" &
                        "Insert into Keywords (ID,Keyword) Select ID, 'FILE' from Snippets where Name='OPEN FILE';" &
                        "Insert into Keywords (ID,Keyword) Select ID, 'IO' from Snippets where Name='OPEN FILE';" &
                        "Insert into Keywords (ID,Keyword) Select ID, 'JOIN' from Snippets where Name='JOIN TABLES'")
    End Sub

    ''' <summary>Opens the search form, logging in as login in manual mode.</summary>
    Private Shared Function Open(Optional ByVal login As String = Nothing) As Form
        ' Queued before Show because the login input box appears while the form loads; with
        ' nothing queued the watcher answers with an empty string.
        If login IsNot Nothing Then Harness.Answers.Enqueue(login)
        Dim form As New SnipPit.frmSnipPit_Get()
        form.Show()
        Return form
    End Function

    ''' <summary>Clicks SEARCH and gives the names found, sorted.</summary>
    Private Shared Function Search(ByVal form As Form) As String()
        Harness.Click(form, "btnSearch")
        ' Column 1 holds the snippet name; the names are sorted because the grid's row order is
        ' not what is checked.
        Return Harness.Find(Of DataGridView)(form, "dgvSnippets").Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells(1).Value)).OrderBy(Function(name) name).ToArray()
    End Function

    ''' <summary>Checks a language as a click does: the item is selected, then checked.</summary>
    Private Shared Sub CheckLanguage(ByVal form As Form, ByVal language As String, ByVal checked As Boolean)
        Dim list = Harness.Find(Of CheckedListBox)(form, "chklbLang")
        ' IndexOf gives -1 for a language that is not listed, and SetItemChecked then throws, so a
        ' misspelt language fails loudly.
        list.SelectedIndex = list.Items.IndexOf(language)
        list.SetItemChecked(list.SelectedIndex, checked)
    End Sub

    ''' <summary>Selects the row of the named snippet through its row header.</summary>
    Private Shared Sub SelectRow(ByVal form As Form, ByVal name As String)
        ' First throws when no row has the name, so Search must have filled the grid beforehand.
        Harness.Find(Of DataGridView)(form, "dgvSnippets").Rows.Cast(Of DataGridViewRow)().First(Function(row) CStr(row.Cells(1).Value) = name).Selected = True
    End Sub

    <Fact>
    Public Sub KeywordSearchListsASnippetOnceAndCountsIt()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                ' The author list is expected as ALL followed by the authors in insertion order.
                Assert.Equal({"ALL", Environment.UserName, "BOB"}, Harness.Find(Of ComboBox)(form, "cmbAuthor").Items.Cast(Of String)())
                ' A double space and lowercase words; OPEN FILE matches both FILE and IO but must
                ' be listed once, so the count is 2.
                Harness.Find(Of TextBox)(form, "txtKeywords").Text = "file io  join"
                Assert.Equal({"JOIN TABLES", "OPEN FILE"}, Search(form))
                Assert.Equal("2", Harness.Find(Of Label)(form, "lblNumrows").Text)
                ' Columns 0 and 7 are expected to be hidden.
                Assert.False(Harness.Find(Of DataGridView)(form, "dgvSnippets").Columns(0).Visible)
                Assert.False(Harness.Find(Of DataGridView)(form, "dgvSnippets").Columns(7).Visible)
                Assert.Empty(Harness.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub NameAuthorAndTwoCheckedLanguagesFindTheSnippet()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                ' Lowercase "join" must still match JOIN TABLES.
                Harness.Find(Of TextBox)(form, "txtName").Text = "join"
                Harness.Find(Of ComboBox)(form, "cmbAuthor").Text = "BOB"
                CheckLanguage(form, "SQL", True)
                CheckLanguage(form, "VB", True)
                Assert.Equal({"JOIN TABLES"}, Search(form))
                ' With only VB left checked, BOB's SQL snippet no longer matches.
                CheckLanguage(form, "SQL", False)
                Assert.Empty(Search(form))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnotherUsersPrivateSnippetIsFoundOnlyByItsOwner()
        Seed("-1")
        ' In auto mode this user sees only the two public snippets; BOB's private SECRET stays
        ' hidden.
        Harness.Run(Sub() Assert.Equal({"JOIN TABLES", "OPEN FILE"}, Search(Open())))
        ' Seed runs again to switch the mode line to manual and reset the tables.
        Seed("0")
        Harness.Run(Sub() Assert.Equal({"JOIN TABLES", "OPEN FILE", "SECRET"}, Search(Open("BOB"))))
    End Sub

    <Fact>
    Public Sub ClearLanguageSelectionsSearchesAllLanguagesAgain()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                CheckLanguage(form, "VB", True)
                Assert.Equal({"OPEN FILE"}, Search(form))
                ' Clearing the checks makes the search cover every language again.
                Harness.Click(form, "btnLang")
                Assert.Empty(Harness.Find(Of CheckedListBox)(form, "chklbLang").CheckedItems)
                Assert.Equal({"JOIN TABLES", "OPEN FILE"}, Search(form))
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsCodeAndCopyPutsItOnTheClipboard()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                ' The result is ignored; the search is only needed to fill the grid.
                Search(form)
                SelectRow(form, "JOIN TABLES")
                Assert.Equal("code of join", Harness.Find(Of TextBox)(form, "txtCode").Text)
                Harness.Click(form, "btnCopy")
                Assert.Equal("code of join", Clipboard.GetText())
                Assert.Equal({"your code snippet is now in the clipboard, paste away..."}, Harness.Messages)
                ' A successful copy is expected to close the form.
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheOwnersSnippetWithItsKeywordsAndRefusesAnothers()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                Search(form)
                SelectRow(form, "JOIN TABLES")
                ' JOIN TABLES belongs to BOB, so this user's delete is refused.
                Harness.Click(form, "btnDelete")
                Assert.Equal({"Sorry, the selected snippet is not yours to delete."}, Harness.Messages)
                SelectRow(form, "OPEN FILE")
                Harness.Click(form, "btnDelete")
                Assert.Equal("Snippet was successfully deleted.", Harness.Messages(1))
                Assert.Equal({"JOIN TABLES"}, Search(form))
            End Sub)
        ' Only JOIN remains, so the FILE and IO keywords went with OPEN FILE.
        Assert.Equal({"JOIN"}, Harness.Execute("Select Keyword from Keywords"))
    End Sub

    <Fact>
    Public Sub MakePublicLetsAnotherUserFindTheSnippet()
        Seed("0")
        Harness.Run(
            Sub()
                Dim form = Open("BOB")
                Search(form)
                SelectRow(form, "SECRET")
                Harness.Click(form, "btnFlip")
                Assert.Equal({"Snippet was successfully made 'Public'."}, Harness.Messages)
            End Sub)
        ' Harness.Address keeps the data that Database() would wipe and switches to this user in
        ' auto mode.
        Harness.Settings(Harness.Address, "-1", "secret")
        Harness.Run(Sub() Assert.Equal({"JOIN TABLES", "OPEN FILE", "SECRET"}, Search(Open())))
    End Sub

    <Fact>
    Public Sub SaveChangesStoresTheEditedCode()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                Search(form)
                SelectRow(form, "OPEN FILE")
                ' The apostrophe and the quotes must come through the save unchanged.
                Harness.Find(Of TextBox)(form, "txtCode").Text = "File.Open(""it's"")"
                Harness.Click(form, "btnSave")
                Assert.Equal({"Snippet was successfully updated."}, Harness.Messages)
            End Sub)
        Assert.Equal({"File.Open(""it's"")"}, Harness.Execute("Select Code from Snippets where Name='OPEN FILE'"))
    End Sub

    <Fact>
    Public Sub WithNoRowSelectedEachRowButtonSaysHowToSelectOne()
        Seed("-1")
        Harness.Run(
            Sub()
                Dim form = Open()
                Search(form)
                ' With no row selected, each button should refuse with the same hint.
                Harness.Find(Of DataGridView)(form, "dgvSnippets").ClearSelection()
                For Each button In {"btnCopy", "btnDelete", "btnFlip", "btnSave"}
                    Harness.Click(form, button)
                Next
                Assert.Equal(4, Harness.Messages.Count)
                Assert.All(Harness.Messages, Sub(message) Assert.Contains("To properly select a record, click the cursor on the far left column", message))
                ' The refusals must leave the form open.
                Assert.False(form.IsDisposed)
            End Sub)
        ' None of the four refused actions may have changed any snippet's code.
        Assert.Equal({"code of join", "code of open file", "code of secret"}, Harness.Execute("Select Code from Snippets order by Code"))
    End Sub
End Class
