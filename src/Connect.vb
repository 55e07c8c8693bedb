#Region "Imports"

Imports Extensibility
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars
Imports System.Resources
Imports System.Reflection
Imports System.Globalization

#End Region

''' <summary>
''' Add-in entry point. A UI setup pass registers the commands. Every other load adds a SnipPit
''' popup holding both commands to the code window's context menu.
''' </summary>
Public Class Connect
    Implements IDTExtensibility2
    Implements IDTCommandTarget

    Private m_objDTE As EnvDTE.DTE
    Private m_objAddIn As EnvDTE.AddIn
    Private Const m_NAME_COMMAND1 As String = "SendToSnipPit"
    Private Const m_NAME_COMMAND2 As String = "GetFromSnipPit"
    Private m_objMyCommandBarPopup As CommandBarPopup
    Private m_objMyCommandBarControl1 As CommandBarControl
    Private m_objMyCommandBarControl2 As CommandBarControl


    ''' <summary>
    ''' Set from the same arguments as m_objDTE and m_objAddIn. These two are used only for the
    ''' Tools menu command, and those for the two SnipPit commands.
    ''' </summary>
    Private _applicationObject As DTE2
    Private _addInInstance As AddIn

    '''<summary>Implements the constructor for the Add-in object.
    '''Place your initialization code within this method.</summary>
  Public Sub New()
  End Sub

    '''<summary>Implements the OnConnection method of the IDTExtensibility2 interface.
    '''Receives notification that the Add-in is being loaded.</summary>
    '''<param name='application'>Root object of the host application.</param>
    '''<param name='connectMode'>Describes how the Add-in is being loaded.</param>
    '''<param name='addInInst'>Object representing this Add-in.</param>
    '''<remarks></remarks>
    Public Sub OnConnection(ByVal application As Object, _
                            ByVal connectMode As Extensibility.ext_ConnectMode, _
                            ByVal addInInst As Object, _
                            ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnConnection
        _applicationObject = DirectCast(application, DTE2)
        _addInInstance = DirectCast(addInInst, AddIn)

        ' The Tools menu command is created only during the UI setup pass.
        If (connectMode = Extensibility.ext_ConnectMode.ext_cm_UISetup) Then

            Dim commands As Commands2
            Dim toolsMenuName As String

            commands = DirectCast(_applicationObject.Commands, Commands2)

            Try
                'Find the localized name of the Tools menu.
                Dim resourceManager As ResourceManager = New ResourceManager("SnipPit.CommandBar", [Assembly].GetExecutingAssembly())
                ' The culture's two-letter name prefixes the resource key, so German looks up
                ' "deTools".
                Dim cultureInfo As CultureInfo = New CultureInfo(_applicationObject.LocaleID)
                ' Chinese looks up by the parent culture's full name rather than "zh", giving a
                ' distinct key per parent culture.
                If cultureInfo.TwoLetterISOLanguageName = "zh" Then
                    Dim parentCultureInfo As CultureInfo = cultureInfo.Parent
                    toolsMenuName = resourceManager.GetString(parentCultureInfo.Name & "Tools")
                Else
                    toolsMenuName = resourceManager.GetString(cultureInfo.TwoLetterISOLanguageName & "Tools")
                End If
            Catch e As Exception
                'We tried to find a localized version of the word Tools, but one was not found.
                'Default to the en-US word, which may work for the current culture.
                toolsMenuName = "Tools"
            End Try

            'Place the command on the tools menu.
            'Find the MenuBar command bar, which is the top-level command bar holding all the main menu items:
            Dim menuBarCommandBar As CommandBar = DirectCast(_applicationObject.CommandBars, CommandBars)("MenuBar")

            'Find the Tools command bar on the MenuBar command bar:
            Dim toolsControl As CommandBarControl = menuBarCommandBar.Controls(toolsMenuName)
            Dim toolsPopup As CommandBarPopup = DirectCast(toolsControl, CommandBarPopup)

            'This try/catch block can be duplicated if you wish to add multiple commands to be handled by your Add-in,
            'just make sure you also update the QueryStatus/Exec method to include the new command names.
            Try
                'Add a command to the Commands collection:
                Dim command As Command = commands.AddNamedCommand2(_addInInstance, "SnipPit", "SnipPit", "Executes the command for SnipPit", True, 59, Nothing, CType(vsCommandStatus.vsCommandStatusSupported, Integer) + CType(vsCommandStatus.vsCommandStatusEnabled, Integer), vsCommandStyle.vsCommandStylePictAndText, vsCommandControlType.vsCommandControlTypeButton)

                'Add a control for the command to the tools menu:
                command.AddControl(toolsPopup.CommandBar, 1)
            Catch argumentException As System.ArgumentException
                'If we are here, then the exception is probably because a command with that name
                'already exists. If so there is no need to recreate the command and we can 
                'safely ignore the exception.
            End Try

        End If
    

        Try
      m_objDTE = CType(application, EnvDTE.DTE)
      m_objAddIn = CType(addInInst, EnvDTE.AddIn)


            ' In the setup pass the two commands are only registered and the method returns. The
            ' context-menu popup is built only when connecting in any other mode.
            If connectMode = ext_ConnectMode.ext_cm_UISetup Then


                Dim commandSend As Command
                Dim commandGet As Command
                ' A command that already exists from an earlier setup pass is refused with an
                ' ArgumentException and kept, as for the Tools menu command above.
                Try
                    commandSend = m_objDTE.Commands.AddNamedCommand(m_objAddIn, m_NAME_COMMAND1, "Send to SnipPit", "Send to SnipPit", True, 59, _
                                                                    Nothing, vsCommandDisabledFlags.vsCommandDisabledFlagsGrey)
                Catch argumentException As System.ArgumentException
                End Try

                Try
                    commandGet = m_objDTE.Commands.AddNamedCommand(m_objAddIn, m_NAME_COMMAND2, "Get/Edit from SnipPit", "Get/Edit from SnipPit", True, 59, _
                                                                    Nothing, vsCommandDisabledFlags.vsCommandDisabledFlagsGrey)
                Catch argumentException As System.ArgumentException
                End Try


                Return
            End If

            Dim objCommand1 As Command
            Dim objCommand2 As Command
                ' Commands are found by full name, ProgID plus "." plus the short name. If they
                ' were never registered, Item throws and the catch below reports it.
                objCommand1 = m_objDTE.Commands.Item(m_objAddIn.ProgID & "." & m_NAME_COMMAND1)
                objCommand2 = m_objDTE.Commands.Item(m_objAddIn.ProgID & "." & m_NAME_COMMAND2)

            ' Add a button to the code window
            ' Note: You better hold a reference to this commandbar if you aren't going to immediately release the ref.
            Dim objCommandBar As CommandBar = m_objDTE.CommandBars.Item("Code Window")
            Dim objControl As CommandBarControl
            ' A new popup is added on every non-setup connect. The field keeps it so
            ' OnDisconnection can delete it.
            objControl = objCommandBar.Controls.Add(MsoControlType.msoControlPopup)

            m_objMyCommandBarPopup = DirectCast(objControl, CommandBarPopup)
            m_objMyCommandBarPopup.Caption = "SnipPit"
            ' Both controls are inserted at position 1, so the Get/Edit control added second ends
            ' up above Send.
            m_objMyCommandBarControl1 = objCommand1.AddControl(m_objMyCommandBarPopup.CommandBar, 1)
            m_objMyCommandBarControl2 = objCommand2.AddControl(m_objMyCommandBarPopup.CommandBar, 1)

        Catch ex As Exception
            ' Any failure while connecting is shown in a message box instead of being thrown back
            ' into the host.
            MsgBox(ex.ToString & "Error")
        End Try
    End Sub


    '''<summary>Implements the OnDisconnection method of the IDTExtensibility2 interface.
    '''Receives notification that the Add-in is being unloaded.</summary>
    '''<param name='disconnectMode'>Describes how the Add-in is being unloaded.</param>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    '''<remarks></remarks>
    Public Sub OnDisconnection(ByVal disconnectMode As Extensibility.ext_DisconnectMode, ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        Try
            ' Stays Nothing after the setup pass or when connect failed before the popup was
            ' built. Deleting the popup also removes the two controls inside it.
            If Not m_objMyCommandBarPopup Is Nothing Then
                m_objMyCommandBarPopup.Delete()
            End If


        Catch ex As Exception
            MsgBox(ex.ToString & "Error")
        End Try
    End Sub

    '''<summary>Implements the OnAddInsUpdate method of the IDTExtensibility2 interface.
    '''Receives notification when the collection of Add-ins has changed.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    '''<remarks></remarks>		
    Public Sub OnAddInsUpdate(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

    End Sub

    '''<summary>Implements the OnStartupComplete method of the IDTExtensibility2 interface.
    '''Receives notification that the host application has completed loading.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    '''<remarks></remarks>
    Public Sub OnStartupComplete(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

    End Sub

    '''<summary>Implements the OnBeginShutdown method of the IDTExtensibility2 interface.
    '''Receives notification that the host application is being unloaded.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    '''<remarks></remarks>
    Public Sub OnBeginShutdown(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub

    '''<summary>Implements the QueryStatus method of the IDTCommandTarget interface. This is called when the command's availability is updated</summary>
    '''<param name='commandName'>The name of the command to determine state for.</param>
    '''<param name='neededText'>Text that is needed for the command.</param>
    '''<param name='status'>The state of the command in the user interface.</param>
    '''<param name='commandText'>Text requested by the neededText parameter.</param>
    '''<remarks></remarks>
    Public Sub QueryStatus(ByVal commandName As String, _
                           ByVal neededText As vsCommandStatusTextWanted, _
                           ByRef status As EnvDTE.vsCommandStatus, _
                           ByRef commandText As Object) Implements IDTCommandTarget.QueryStatus
        Try
        ' This block answers only for the Tools menu command and marks every other name
        ' unsupported. The Select below must follow it so the two SnipPit commands overwrite that
        ' status.
        If neededText = EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then
            If (commandName = "SnipPit.Connect.SnipPit") Then
                status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
            Else
                status = vsCommandStatus.vsCommandStatusUnsupported
            End If
        End If

      ' Runs whatever neededText is, and matches on the full ProgID-qualified names.
      Select Case commandName
          Case m_objAddIn.ProgID & "." & m_NAME_COMMAND1
        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

        Return
          Case m_objAddIn.ProgID & "." & m_NAME_COMMAND2
              status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

        Return
      End Select
        Catch ex As Exception
            MsgBox(ex.ToString & "Error")
        End Try
    End Sub

    '''<summary>Implements the Exec method of the IDTCommandTarget interface. This is called when the command is invoked.</summary>
    '''<param name='commandName'>The name of the command to execute.</param>
    '''<param name='executeOption'>Describes how the command should be run.</param>
    '''<param name='varIn'>Parameters passed from the caller to the command handler.</param>
    '''<param name='varOut'>Parameters passed from the command handler to the caller.</param>
    '''<param name='handled'>Informs the caller if the command was handled or not.</param>
    '''<remarks></remarks>
    Public Sub Exec(ByVal commandName As String, _
                    ByVal executeOption As EnvDTE.vsCommandExecOption, _
                    ByRef varIn As Object, _
                    ByRef varOut As Object, _
                    ByRef handled As Boolean) Implements IDTCommandTarget.Exec

        ' Each command that runs sets this to True.
        handled = False

        Try
      Select Case commandName
          Case m_objAddIn.ProgID & "." & m_NAME_COMMAND1
              ' Throws when no document is active or it is not a text document, and the catch
              ' reports it.
              Dim objTextDoc As TextDocument = m_objDTE.ActiveDocument.Object("TextDocument")

              Dim objSnipPitForm As New frmSnipPit
              objSnipPitForm.copytext = objTextDoc.Selection.Text.ToString
              ' Show is modeless, so Exec returns while the form is still open.
              objSnipPitForm.Show()
              handled = True

          Case m_objAddIn.ProgID & "." & m_NAME_COMMAND2
              Dim objTextDoc As TextDocument = m_objDTE.ActiveDocument.Object("TextDocument")
              Dim objSnipPitForm As New frmSnipPit_Get
              ' The form is modal, so the paste waits until it closes, and comes only when Copy
              ' put the chosen snippet on the clipboard.
              If objSnipPitForm.ShowDialog() = DialogResult.OK Then objTextDoc.Selection.Paste()
              handled = True

      End Select
            ' The Tools menu command opens the start window seeded with clipboard text rather than
            ' the selection.
            If executeOption = EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault Then
                If (commandName = "SnipPit.Connect.SnipPit") Then
                    Dim frmSnipPitmain As New frmMain
                    ' Empty when the clipboard holds no text.
                    frmSnipPitmain.copytext = My.Computer.Clipboard.GetText()
                    frmSnipPitmain.Show()
                    handled = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString & "Error")
        End Try
    End Sub

End Class
