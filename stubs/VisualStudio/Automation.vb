' The automation objects that the Visual Studio stand-in hands the add-in. Each is a plain class
' with just the members that the add-in calls, doing their work on the stand-in's window; Facade
' makes it pass for its interop interface.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars

''' <summary>A transparent proxy that passes for an interop interface and hands each call to a plain object.</summary>
Public Class Facade
    Inherits RealProxy
    Implements IRemotingTypeInfo

    ''' <summary>The interface that each plain class passes for. _CommandBars declares the Item that the add-in late-binds.</summary>
    Private Shared ReadOnly Faces As New Dictionary(Of Type, Type) From {
        {GetType(Ide), GetType(DTE2)}, {GetType(CommandSet), GetType(Commands2)}, {GetType(HostCommand), GetType(Command)},
        {GetType(AddInObject), GetType(AddIn)}, {GetType(Bars), GetType(_CommandBars)}, {GetType(Bar), GetType(CommandBar)},
        {GetType(BarControls), GetType(CommandBarControls)}, {GetType(MenuControl), GetType(CommandBarPopup)},
        {GetType(EditorDocument), GetType(Document)}, {GetType(EditorText), GetType(TextDocument)}, {GetType(EditorSelection), GetType(TextSelection)}}
    Public ReadOnly Target As Object

    Private Sub New(ByVal target As Object)
        MyBase.New(Faces(target.GetType()))
        Me.Target = target
    End Sub

    Public Shared Function Wrap(ByVal target As Object) As Object
        Return If(target IsNot Nothing AndAlso Faces.ContainsKey(target.GetType()), New Facade(target).GetTransparentProxy(), target)
    End Function

    Public Shared Function Unwrap(ByVal value As Object) As Object
        Return If(value IsNot Nothing AndAlso RemotingServices.IsTransparentProxy(value), CType(RemotingServices.GetRealProxy(value), Facade).Target, value)
    End Function

    Public Overrides Function Invoke(ByVal message As IMessage) As IMessage
        Dim request = CType(message, IMethodCallMessage)
        Dim args = request.Args.Select(AddressOf Unwrap).ToArray()
        Try
            Dim result As Object
            If request.MethodName.StartsWith("get_") Then
                result = CallByName(Target, request.MethodName.Substring(4), CallType.Get, args)
            ElseIf request.MethodName.StartsWith("set_") Then
                result = CallByName(Target, request.MethodName.Substring(4), CallType.Let, args)
            Else
                result = CallByName(Target, request.MethodName, CallType.Method, args)
            End If
            Return New ReturnMessage(Wrap(result), request.Args, request.ArgCount, request.LogicalCallContext, request)
        Catch ex As Exception
            Return New ReturnMessage(ex, request)
        End Try
    End Function

    Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
        Return fromType.Assembly Is GetType(DTE).Assembly
    End Function

    Public Property TypeName As String Implements IRemotingTypeInfo.TypeName
        Get
            Return GetProxiedType().FullName
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class

''' <summary>DTE2 and DTE: the host.</summary>
Public Class Ide
    Private ReadOnly window As MainWindow

    Public Sub New(ByVal window As MainWindow)
        Me.window = window
    End Sub

    Public ReadOnly Property Commands As CommandSet
        Get
            Return window.Commands
        End Get
    End Property

    Public ReadOnly Property CommandBars As Bars
        Get
            Return New Bars(window)
        End Get
    End Property

    ''' <summary>The language of the host's own menus: English (United States).</summary>
    Public ReadOnly Property LocaleID As Integer
        Get
            Return 1033
        End Get
    End Property

    ''' <summary>The editor's file; Nothing while the editor is hidden, as when no document is open.</summary>
    Public ReadOnly Property ActiveDocument As EditorDocument
        Get
            Return If(window.Editor.Visible, New EditorDocument(window.Editor), Nothing)
        End Get
    End Property
End Class

''' <summary>AddIn: the add-in as the host knows it.</summary>
Public Class AddInObject
    Public ReadOnly Property ProgID As String

    Public Sub New(ByVal progID As String)
        Me.ProgID = progID
    End Sub
End Class

''' <summary>Commands2: the registered commands, each named ProgID.Name.</summary>
Public Class CommandSet
    Public ReadOnly Registered As New Dictionary(Of String, HostCommand)
    Private ReadOnly window As MainWindow

    Public Sub New(ByVal window As MainWindow)
        Me.window = window
    End Sub

    Public Function AddNamedCommand2(ByVal addIn As Object, ByVal name As String, ByVal buttonText As String, ByVal tooltip As String, ByVal msoButton As Boolean,
                                     Optional ByVal bitmap As Object = Nothing, Optional ByVal contextUIGUIDs As Object = Nothing, Optional ByVal status As Object = Nothing,
                                     Optional ByVal style As Object = Nothing, Optional ByVal controlType As Object = Nothing) As HostCommand
        Return AddNamedCommand(addIn, name, buttonText, tooltip, msoButton, bitmap, contextUIGUIDs)
    End Function

    ''' <summary>Registers a command; a name already registered is refused, as Visual Studio does.</summary>
    Public Function AddNamedCommand(ByVal addIn As Object, ByVal name As String, ByVal buttonText As String, ByVal tooltip As String, ByVal msoButton As Boolean,
                                    Optional ByVal bitmap As Object = Nothing, Optional ByVal contextUIGUIDs As Object = Nothing, Optional ByVal disabledFlags As Object = Nothing) As HostCommand
        Dim fullName = CType(addIn, AddInObject).ProgID & "." & name
        If Registered.ContainsKey(fullName) Then Throw New ArgumentException("A command named '" & fullName & "' already exists.")
        Registered(fullName) = New HostCommand(window, fullName, buttonText)
        Return Registered(fullName)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Object, Optional ByVal id As Integer = -1) As HostCommand
        Get
            If Not Registered.ContainsKey(CStr(index)) Then Throw New ArgumentException("There is no command named '" & CStr(index) & "'.")
            Return Registered(CStr(index))
        End Get
    End Property
End Class

''' <summary>Command: a registered command.</summary>
Public Class HostCommand
    Public ReadOnly Name As String
    Private ReadOnly buttonText As String
    Private ReadOnly window As MainWindow

    Public Sub New(ByVal window As MainWindow, ByVal name As String, ByVal buttonText As String)
        Me.window = window
        Me.Name = name
        Me.buttonText = buttonText
    End Sub

    ''' <summary>Places a menu item for the command at a position (from 1) of a bar; choosing it runs the command.</summary>
    Public Function AddControl(ByVal owner As Object, Optional ByVal position As Integer = 1) As MenuControl
        Dim items = CType(owner, Bar).Items
        Dim item As New ToolStripMenuItem(buttonText)
        AddHandler item.Click, Sub() window.Run(Name)
        items.Insert(Math.Min(position - 1, items.Count), item)
        Return New MenuControl(items, item)
    End Function
End Class

''' <summary>CommandBars: "MenuBar" is the window's menu bar, "Code Window" the editor's context menu.</summary>
Public Class Bars
    Private ReadOnly window As MainWindow

    Public Sub New(ByVal window As MainWindow)
        Me.window = window
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Object) As Bar
        Get
            If CStr(index) = "MenuBar" Then Return New Bar(window.MenuBar.Items)
            If CStr(index) = "Code Window" Then Return New Bar(window.CodeWindow.Items)
            Throw New ArgumentException("There is no command bar named '" & CStr(index) & "'.")
        End Get
    End Property
End Class

''' <summary>CommandBar: a menu bar, a menu or a context menu, as its items.</summary>
Public Class Bar
    Public ReadOnly Items As ToolStripItemCollection

    Public Sub New(ByVal items As ToolStripItemCollection)
        Me.Items = items
    End Sub

    Public ReadOnly Property Controls As BarControls
        Get
            Return New BarControls(Items)
        End Get
    End Property
End Class

''' <summary>CommandBarControls: the items of a bar.</summary>
Public Class BarControls
    Private ReadOnly items As ToolStripItemCollection

    Public Sub New(ByVal items As ToolStripItemCollection)
        Me.items = items
    End Sub

    ''' <summary>A control by its caption, or by its position from 1.</summary>
    Default Public ReadOnly Property Item(ByVal index As Object) As MenuControl
        Get
            Dim found = If(TypeOf index Is String, items.Cast(Of ToolStripItem)().FirstOrDefault(Function(control) control.Text = CStr(index)), items(CInt(index) - 1))
            If found Is Nothing Then Throw New ArgumentException("There is no control named '" & CStr(index) & "'.")
            Return New MenuControl(items, found)
        End Get
    End Property

    ''' <summary>Adds a control at the end: a menu item that can hold a bar of its own, as a popup does.</summary>
    Public Function Add(Optional ByVal type As Object = Nothing, Optional ByVal id As Object = Nothing, Optional ByVal parameter As Object = Nothing,
                        Optional ByVal before As Object = Nothing, Optional ByVal temporary As Object = Nothing) As MenuControl
        Dim item As New ToolStripMenuItem()
        items.Add(item)
        Return New MenuControl(items, item)
    End Function
End Class

''' <summary>CommandBarControl and CommandBarPopup: a menu item, and the bar of its own items.</summary>
Public Class MenuControl
    Private ReadOnly owner As ToolStripItemCollection
    Private ReadOnly item As ToolStripMenuItem

    Public Sub New(ByVal owner As ToolStripItemCollection, ByVal item As ToolStripMenuItem)
        Me.owner = owner
        Me.item = item
    End Sub

    Public Property Caption As String
        Get
            Return item.Text
        End Get
        Set(ByVal value As String)
            item.Text = value
        End Set
    End Property

    Public ReadOnly Property CommandBar As Bar
        Get
            Return New Bar(item.DropDownItems)
        End Get
    End Property

    Public Sub Delete(Optional ByVal temporary As Object = Nothing)
        owner.Remove(item)
    End Sub
End Class

''' <summary>Document: the editor's file.</summary>
Public Class EditorDocument
    Private ReadOnly editor As TextBox

    Public Sub New(ByVal editor As TextBox)
        Me.editor = editor
    End Sub

    Public Function [Object](Optional ByVal modelKind As String = "") As EditorText
        Return New EditorText(editor)
    End Function
End Class

''' <summary>TextDocument: the editor's text.</summary>
Public Class EditorText
    Private ReadOnly editor As TextBox

    Public Sub New(ByVal editor As TextBox)
        Me.editor = editor
    End Sub

    Public ReadOnly Property Selection As EditorSelection
        Get
            Return New EditorSelection(editor)
        End Get
    End Property
End Class

''' <summary>TextSelection: the editor's selected text and its cursor.</summary>
Public Class EditorSelection
    Private ReadOnly editor As TextBox

    Public Sub New(ByVal editor As TextBox)
        Me.editor = editor
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return editor.SelectedText
        End Get
    End Property

    ''' <summary>Pastes the clipboard at the cursor, over the selection.</summary>
    Public Sub Paste()
        editor.Paste()
    End Sub
End Class
