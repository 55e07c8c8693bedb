''' <summary>
''' Lets the user pick a SnipPit action: Add hands copytext to a new frmSnipPit, Get opens
''' frmSnipPit_Get, and each button closes this form before showing the next.
''' </summary>
Public Class frmMain
    Public copytext As String

    Dim m_objDTE As EnvDTE.DTE

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim objSnipPitForm As New frmSnipPit
        ' copytext is handed over before Close, so the new form already holds the text when this
        ' form goes away.
        objSnipPitForm.copytext = copytext
        Me.Close()
        objSnipPitForm.Show()
    End Sub

    Private Sub btnGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet.Click

        Dim objSnipPitForm As New frmSnipPit_Get
        Me.Close()
        objSnipPitForm.Show()
    End Sub
End Class
