Public Class AddFormTests
    <Fact>
    Public Sub AutoAuthorLoadAddsTheAuthorAndListsTheLanguages()
        ' Database() empties every table, so this user has no Authors row until the form's load
        ' adds it.
        Harness.Settings(Harness.Database(), "-1", "secret")
        Harness.Execute("Insert into Languages (Language) VALUES ('VB'); Insert into Languages (Language) VALUES ('SQL')")
        Harness.Run(
            Sub()
                Dim form As New SnipPit.frmSnipPit() With {.copytext = "Dim x As Integer"}
                form.Show()
                Assert.Empty(Harness.Messages)
                Assert.Equal({Environment.UserName}, Harness.Execute("Select Author from Authors"))
                ' Sorted because the order the combo box lists languages in is not what is
                ' checked.
                Assert.Equal({"SQL", "VB"}, Harness.Find(Of ComboBox)(form, "cmbLang").Items.Cast(Of String)().OrderBy(Function(x) x))
                Assert.Equal(Environment.UserName, Harness.Find(Of TextBox)(form, "txtAuthor").Text)
                Assert.False(Harness.Find(Of TextBox)(form, "txtAuthor").Enabled)
                Assert.Equal("Dim x As Integer", Harness.Find(Of TextBox)(form, "txtCode").Text)
                Assert.Equal(Harness.Address, Harness.Find(Of Label)(form, "lblThedb").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ManualModeRefusedLoginShowsTheErrorAndClosesTheForm()
        Harness.Settings(Harness.Database(), "0", "secret")
        Harness.Run(
            Sub()
                ' Queued before Show, because the input box appears during loading and the watcher
                ' answers it with the next queued text.
                Harness.Answers.Enqueue("nobody")
                Dim form As New SnipPit.frmSnipPit()
                form.Show()
                Assert.Contains("Login failed for user 'nobody'.", Harness.Messages(0))
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddSnippetStoresItWithNewLanguageAndKeywords()
        Harness.Settings(Harness.Database(), "-1", "secret")
        Harness.Run(
            Sub()
                Dim form As New SnipPit.frmSnipPit() With {.copytext = "SELECT 1"}
                form.Show()
                Harness.Find(Of TextBox)(form, "txtName").Text = "first rows"
                ' The Languages table is empty here, so "tsql" must be added as a new language;
                ' the database check expects it stored as TSQL.
                Harness.Find(Of ComboBox)(form, "cmbLang").Text = "tsql"
                Harness.Find(Of CheckBox)(form, "chkPrivate").Checked = True
                ' Leading, trailing and inner spaces; the check expects exactly DATE, JOIN and
                ' SQL, uppercased and with no empty keyword.
                Harness.Find(Of TextBox)(form, "txtKeywords").Text = " sql join date "
                Harness.Click(form, "btnAdd")
                Assert.Equal({"Your Snippet was successfully added."}, Harness.Messages)
                Assert.True(form.IsDisposed)
            End Sub)
        ' Checked after Run has returned, when the UI thread has ended and every form is disposed.
        Assert.Equal({"TSQL"}, Harness.Execute("Select Language from Languages"))
        Assert.Equal({"FIRST ROWS|" & Environment.UserName & "|TSQL|1|SELECT 1"}, Harness.Execute("Select Name || '|' || Author || '|' || Language || '|' || Private || '|' || Code from Snippets"))
        Assert.Equal({"DATE", "JOIN", "SQL"}, Harness.Execute("Select Keyword from Keywords order by Keyword"))
    End Sub

    <Fact>
    Public Sub ParsekeywordsSplitsOnSpacesFromSlotOne()
        Harness.Run(
            Sub()
                Dim form As New SnipPit.frmSnipPit()
                ' parsekeywords is private, so it is called through reflection; it returns the
                ' count and fills keywords starting from index 1, leaving index 0 unused.
                Dim parse = Function(text As String) CInt(GetType(SnipPit.frmSnipPit).GetMethod("parsekeywords", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {text}))
                Assert.Equal(1, parse("SQL"))
                Assert.Equal("SQL", form.keywords(1))
                Assert.Equal(3, parse("SQL JOIN DATE"))
                Assert.Equal({"SQL", "JOIN", "DATE"}, form.keywords.Skip(1).Take(3))
                ' Empty text gives a count of 0.
                Assert.Equal(0, parse(""))
            End Sub)
    End Sub
End Class
