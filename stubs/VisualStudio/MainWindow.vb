' Stand-in for Visual Studio, the host that loads SnipPit, for running and testing the add-in
' where Visual Studio can't run. It does the host's part and no more: a window with a code
' editor, a menu bar with a Tools menu, and the editor's context menu (the "Code Window" bar);
' it loads the add-in that a .AddIn file names and calls it as Visual Studio does. The
' automation objects that it hands the add-in are in Automation.vb.
'
' Usage: VisualStudio.exe ADDIN_FILE [FILE_TO_EDIT]
Imports EnvDTE
Imports Extensibility

Public Class MainWindow
    Inherits Form

    Public ReadOnly Editor As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both, .AcceptsTab = True, .Font = New Font(FontFamily.GenericMonospace, 10)}
    Public ReadOnly MenuBar As New MenuStrip()
    Public ReadOnly Tools As New ToolStripMenuItem("Tools")
    Public ReadOnly CodeWindow As New ContextMenuStrip()
    Public ReadOnly Commands As New CommandSet(Me)
    ''' <summary>The add-in's Connect object, once LoadAddIn has created it.</summary>
    Public AddIn As IDTExtensibility2
    Private ReadOnly custom As Array = New Object() {}

    Public Sub New()
        Text = "Visual Studio stand-in"
        Size = New Size(900, 600)
        Tools.DropDownItems.Add("Options...")
        MenuBar.Items.AddRange({New ToolStripMenuItem("File"), New ToolStripMenuItem("Edit"), Tools})
        Editor.ContextMenu = Nothing
        Editor.ContextMenuStrip = CodeWindow
        Controls.Add(Editor)
        Controls.Add(MenuBar)
        MainMenuStrip = MenuBar
    End Sub

    ''' <summary>
    ''' Reads a .AddIn file, creates the class that it names from the assembly beside it, and
    ''' connects it: the UI setup pass, then the startup connect, then startup complete.
    ''' </summary>
    Public Sub LoadAddIn(ByVal addInFile As String)
        Dim root = XDocument.Load(addInFile).Root
        Dim registration = root.Element(root.Name.Namespace + "Addin")
        Dim folder = Path.GetDirectoryName(Path.GetFullPath(addInFile))
        ' The add-in's own assemblies are found beside it, whatever version its resources name.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e) If(File.Exists(Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")), Reflection.Assembly.LoadFrom(Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")), Nothing)
        Dim library = Reflection.Assembly.LoadFrom(Path.Combine(folder, registration.Element(root.Name.Namespace + "Assembly").Value))
        Dim progID = registration.Element(root.Name.Namespace + "FullClassName").Value
        AddIn = CType(library.CreateInstance(progID), IDTExtensibility2)
        Dim application = Facade.Wrap(New Ide(Me))
        Dim instance = Facade.Wrap(New AddInObject(progID))
        AddIn.OnConnection(application, ext_ConnectMode.ext_cm_UISetup, instance, custom)
        AddIn.OnConnection(application, ext_ConnectMode.ext_cm_Startup, instance, custom)
        AddIn.OnStartupComplete(custom)
    End Sub

    ''' <summary>Runs an add-in command as Visual Studio does: QueryStatus, then Exec if it is enabled.</summary>
    Public Sub Run(ByVal fullName As String)
        Dim target = CType(AddIn, IDTCommandTarget)
        Dim status As vsCommandStatus
        Dim text As Object = Nothing
        target.QueryStatus(fullName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, text)
        If (status And vsCommandStatus.vsCommandStatusEnabled) <> 0 Then
            target.Exec(fullName, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, False)
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If AddIn IsNot Nothing Then
            AddIn.OnBeginShutdown(custom)
            AddIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
        End If
        MyBase.OnFormClosed(e)
    End Sub

    <STAThread>
    Public Shared Sub Main(ByVal args As String())
        Dim window As New MainWindow()
        If args.Length > 1 Then window.Editor.Text = File.ReadAllText(args(1))
        window.LoadAddIn(args(0))
        Application.Run(window)
    End Sub
End Class
