' Lets the user delete rows from the caller's site table, listed by either site name or URL. The
' constructor commits any pending edits, so that closing later with OK keeps this dialog's
' deletions and any other result rolls them back. The two checkboxes act as one toggle that
' re-sorts the shared view, and the Delete button is switched off after each sort or delete.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web
Imports System.Windows.Forms

Public Class SiteDelete

    Public Sub New(ByRef Sites As System.Data.DataView)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        dvSites = Sites
        ' Committing here means a later RejectChanges undoes only the deletions made in this
        ' dialog.
        dvSites.Table.AcceptChanges()

        lstbxSelect.DataSource = dvSites
        lstbxSelect.DisplayMember = "SiteName"

    End Sub

    ''' <summary>
    ''' This is the caller's own view, so deletions reach the caller's table.
    ''' </summary>
    Private dvSites As System.Data.DataView

    Private Sub SiteDelete_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            dvSites.Table.AcceptChanges()
        Else
            dvSites.Table.RejectChanges()
        End If
    End Sub

    Private Sub lstbxSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstbxSelect.SelectedIndexChanged

        btnDelete.Enabled = True

    End Sub

    Private Sub chkbxName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbxName.Click

        chkbxAddress.Checked = False
        chkbxName.Checked = True
        dvSites.Sort = "SiteName"
        lstbxSelect.DataSource = dvSites
        lstbxSelect.DisplayMember = "SiteName"
        lstbxSelect.SelectedIndex = -1
        Refresh()
        btnDelete.Enabled = False

    End Sub

    Private Sub chkbxAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbxAddress.Click

        chkbxAddress.Checked = True
        chkbxName.Checked = False
        dvSites.Sort = "SiteURL"
        lstbxSelect.DataSource = dvSites
        lstbxSelect.DisplayMember = "SiteURL"
        lstbxSelect.SelectedIndex = -1
        Refresh()
        btnDelete.Enabled = False

    End Sub

    Private Sub SiteDelete_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lstbxSelect.SelectedIndex = -1
        btnDelete.Enabled = False

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If lstbxSelect.SelectedIndex <> -1 Then
            ' The list is bound to this same view, so the list index matches the view's sorted
            ' order. For example, index 2 under the SiteURL sort deletes the third row by URL.
            dvSites.Delete(lstbxSelect.SelectedIndex)
            lstbxSelect.Invalidate()
            lstbxSelect.SelectedIndex = -1
            lstbxSelect.SelectedItem = Nothing
            ' As in the sort handlers, this comes after the selection is cleared, which enables it.
            btnDelete.Enabled = False
        End If

    End Sub

End Class
