''' <summary>
''' Collects a site name and address and appends them as a new row to the DataView passed to the
''' constructor, so the caller's view receives the row. When the form closes with an OK result, the
''' Closing handler runs SiteValidate, which checks the address prefix and scans existing rows for
''' duplicates. If the checks pass, AddData writes the trimmed values; if they fail, the close is
''' cancelled.
''' </summary>
Public Class SiteAdd

    Public Sub New(ByRef Sites As DataView)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        dvSites = Sites
    End Sub

    ''' <summary>
    ''' Set by the constructor and used both to look up duplicates and to receive the new row, so it
    ''' must not be Nothing when the form closes with OK.
    ''' </summary>
    Private dvSites As DataView
    Private Function SiteValidate() As Boolean
        Dim drSite As DataRowView
        Dim Address As String

        Address = Trim(txtbxSiteURL.Text)

        If Address.IndexOf("http://") = 0 Then
            If Address.Replace("http://", "") = "" Then
                MessageBox.Show("The Site Address Cannot Be Empty And Must Begin With http:// or https://.", "Invalid Site Address", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                txtbxSiteURL.Focus()
                Return False
            End If
        ElseIf Address.IndexOf("https://") = 0 Then
            If Address.Replace("https://", "") = "" Then
                MessageBox.Show("The Site Address Cannot Be Empty And Must Begin With http:// or https://.", "Invalid Site Address", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                txtbxSiteURL.Focus()
                Return False
            End If
        Else
            MessageBox.Show("The Site Address Cannot Be Empty And Must Begin With http:// or https://.", "Invalid Site Address", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            txtbxSiteURL.Focus()
            Return False
        End If

        ' Within each row the name is tested before the address, and the first matching row ends
        ' validation.
        For Each drSite In dvSites
            ' Names and addresses match regardless of case, trimmed as AddData stores them; an
            ' empty view skips the loop and passes.
            If drSite("SiteName").ToString.ToLower = Trim(txtbxSiteName.Text).ToLower Then
                MessageBox.Show("You Are Already Monitoring This Site", "Site Name Already Exists", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                txtbxSiteName.SelectAll()
                txtbxSiteName.Focus()
                Return False
            ElseIf drSite("SiteURL").ToString.ToLower = Address.ToLower Then
                MessageBox.Show("You Are Already Monitoring This Address", "Site Address Already Exists", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                txtbxSiteURL.SelectAll()
                txtbxSiteURL.Focus()
                Return False
            End If
        Next

        Return True
    End Function
    Private Sub AddData()
        Try
            Dim xRow As DataRowView
            ' AddNew opens a pending row that becomes part of the view only when EndEdit commits
            ' it.
            xRow = dvSites.AddNew

            xRow("SiteName") = Trim(txtbxSiteName.Text)
            xRow("SiteURL") = Trim(txtbxSiteURL.Text)
            xRow.EndEdit()
        Catch Ex As Exception
            MessageBox.Show("An error has occurred while attempting to add this site." & Ex.Message & vbCrLf & vbCrLf & "Please verify the information and try again.", "Error Adding Site.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub SiteAdd_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' btnOK sets DialogResult to OK, so clicking OK lands here; cancelling the close keeps the
        ' dialog open after a failed check.
        If Me.DialogResult = DialogResult.OK Then
            If SiteValidate() = True Then
                AddData()
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub SiteAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtbxSiteName.Focus()
    End Sub
End Class
