Imports EnvDTE

Public Class ConnectTests
    ''' <summary>Opens the Visual Studio stand-in with the add-in loaded from its registration.</summary>
    Private Shared Function Host() As VisualStudio.MainWindow
        Dim window As New VisualStudio.MainWindow()
        ' The registration sits in the test output folder; LoadAddIn runs the UI setup pass, the
        ' startup connect and startup complete before the window is shown.
        window.LoadAddIn(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SnipPit.AddIn"))
        window.Show()
        Return window
    End Function

    Private Shared Function Texts(ByVal items As ToolStripItemCollection) As IEnumerable(Of String)
        Return items.Cast(Of ToolStripItem)().Select(Function(item) item.Text)
    End Function

    ''' <summary>Chooses the menu item with the given text, as a click does.</summary>
    Private Shared Sub Choose(ByVal items As ToolStripItemCollection, ByVal text As String)
        ' Single throws when no item, or more than one, has the text, so a duplicated menu entry
        ' fails the test.
        items.Cast(Of ToolStripItem)().Single(Function(item) item.Text = text).PerformClick()
    End Sub

    Private Shared Function SnipPitMenu(ByVal window As VisualStudio.MainWindow) As ToolStripItemCollection
        ' Expects the startup connect to have made the SnipPit popup the first item of the
        ' editor's context menu.
        Return DirectCast(window.CodeWindow.Items(0), ToolStripMenuItem).DropDownItems
    End Function

    <Fact>
    Public Sub UISetupPassRegistersTheCommandsAndPutsSnipPitFirstOnTools()
        Harness.Run(
            Sub()
                Dim window = Host()
                ' Sorted because the order of registration is not what is checked.
                Assert.Equal({"SnipPit.Connect.GetFromSnipPit", "SnipPit.Connect.SendToSnipPit", "SnipPit.Connect.SnipPit"}, window.Commands.Registered.Keys.OrderBy(Function(name) name))
                Assert.Equal({"SnipPit", "Options..."}, Texts(window.Tools.DropDownItems))
                Assert.Empty(Harness.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub StartupConnectAddsTheSnipPitPopupAndDisconnectRemovesIt()
        Harness.Run(
            Sub()
                Dim window = Host()
                Assert.Equal({"SnipPit"}, Texts(window.CodeWindow.Items))
                Assert.Equal({"Get/Edit from SnipPit", "Send to SnipPit"}, Texts(SnipPitMenu(window)))
                ' Closing runs OnBeginShutdown and then OnDisconnection with host shutdown, which
                ' should remove the popup.
                window.Close()
                Assert.Empty(window.CodeWindow.Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub QueryStatusEnablesTheThreeCommandsAndNoOther()
        Harness.Run(
            Sub()
                ' QueryStatus is called directly, not through Run, so the status of a name the
                ' add-in does not own can be seen too.
                Dim target = DirectCast(Host().AddIn, IDTCommandTarget)
                Dim statuses As New List(Of Integer)
                For Each name In {"SnipPit.Connect.SnipPit", "SnipPit.Connect.SendToSnipPit", "SnipPit.Connect.GetFromSnipPit", "SnipPit.Connect.Other"}
                    Dim status As vsCommandStatus
                    target.QueryStatus(name, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
                    statuses.Add(CInt(status))
                Next
                ' A command is counted as enabled only when both the Enabled and Supported flags
                ' are set.
                Dim enabled = CInt(vsCommandStatus.vsCommandStatusEnabled Or vsCommandStatus.vsCommandStatusSupported)
                Assert.Equal({enabled, enabled, enabled, CInt(vsCommandStatus.vsCommandStatusUnsupported)}, statuses)
            End Sub)
    End Sub

    <Fact>
    Public Sub SendOpensTheAddFormWithTheEditorsSelection()
        Harness.Settings(Harness.Database(), "-1", "secret")
        Harness.Run(
            Sub()
                Dim window = Host()
                window.Editor.Text = "Dim x = 1" & vbCrLf & "Dim y = 2"
                ' Nine characters cover exactly "Dim x = 1" and stop before the line break.
                window.Editor.Select(0, 9)
                Choose(SnipPitMenu(window), "Send to SnipPit")
                Dim form = Application.OpenForms.OfType(Of SnipPit.frmSnipPit)().Single()
                Assert.Equal("Dim x = 1", Harness.Find(Of TextBox)(form, "txtCode").Text)
            End Sub)
    End Sub

    ''' <summary>Once the search form is shown, does what a user does on it.</summary>
    Private Shared Sub OnTheSearchForm(ByVal use As Action(Of Form))
        ' The test expects Choose to return only after the search form closes. The user's actions
        ' therefore come from a timer tick that runs while that form is open, checking every 100
        ' ms.
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick,
            Sub()
                ' Visible filters out a form that has been created but not yet shown.
                Dim form = Application.OpenForms.OfType(Of SnipPit.frmSnipPit_Get)().FirstOrDefault(Function(shown) shown.Visible)
                If form Is Nothing Then Return
                ' Stopped before acting, so the actions run once and a later watch does not meet a
                ' stale timer.
                watch.Stop()
                use(form)
            End Sub
        watch.Start()
    End Sub

    <Fact>
    Public Sub GetEditPastesTheCopiedSnippetAtTheCursorOnceTheSearchFormCloses()
        Harness.Settings(Harness.Database(), "-1", "secret")
        Harness.Execute("Insert into Snippets (Name,Author,Language,Private,Description,Notes,Code) VALUES ('HELLO','BOB','VB',0,'','','pasted')")
        Harness.Run(
            Sub()
                Dim window = Host()
                window.Editor.Text = "ab"
                ' The caret sits between "a" and "b" with nothing selected.
                window.Editor.Select(1, 0)
                ' Stale clipboard text, so closing without copying can be told apart from pasting.
                Clipboard.SetText("old")
                OnTheSearchForm(Sub(form) Harness.Click(form, "btnClose"))
                Choose(SnipPitMenu(window), "Get/Edit from SnipPit")
                Assert.Equal("ab", window.Editor.Text)
                OnTheSearchForm(
                    Sub(form)
                        Harness.Click(form, "btnSearch")
                        ' HELLO is the only snippet, so it is row 0 of the results.
                        Harness.Find(Of DataGridView)(form, "dgvSnippets").Rows(0).Selected = True
                        Harness.Click(form, "btnCopy")
                    End Sub)
                Choose(SnipPitMenu(window), "Get/Edit from SnipPit")
                ' "pasted" goes in at the caret: "a" + "pasted" + "b".
                Assert.Equal("apastedb", window.Editor.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ToolsOpensTheStartWindowWithTheClipboardTextWhichLeadsToBothForms()
        Harness.Settings(Harness.Database(), "-1", "secret")
        Harness.Run(
            Sub()
                Dim window = Host()
                ' A hidden editor stands in for having no document open, so the command takes its
                ' text from the clipboard.
                window.Editor.Visible = False   ' no document open
                Clipboard.SetText("from the clipboard")
                Choose(window.Tools.DropDownItems, "SnipPit")
                Dim start = Application.OpenForms.OfType(Of SnipPit.frmMain)().Single()
                Assert.Equal("from the clipboard", start.copytext)
                Harness.Click(start, "btnAdd")
                Assert.True(start.IsDisposed)
                Dim form = Application.OpenForms.OfType(Of SnipPit.frmSnipPit)().Single()
                Assert.Equal("from the clipboard", Harness.Find(Of TextBox)(form, "txtCode").Text)
                Choose(window.Tools.DropDownItems, "SnipPit")
                Harness.Click(Application.OpenForms.OfType(Of SnipPit.frmMain)().Single(), "btnGet")
                Assert.Single(Application.OpenForms.OfType(Of SnipPit.frmSnipPit_Get)())
                ' Choosing Get is expected to close the start window as well as open the search
                ' form.
                Assert.Empty(Application.OpenForms.OfType(Of SnipPit.frmMain)())
            End Sub)
    End Sub
End Class
