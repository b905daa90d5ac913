Option Strict On
Option Explicit On 
Public Class RegistrationDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' On load, shows the product ID and checks any stored registration value with the same test as
    ''' ValidateTxtBx; a passing value is shown grouped and locked, and the licence text is
    ''' switched.
    ''' </summary>
    Private Sub RegistrationDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ProdID As String

        AppRegistration.GetKey("ProgID", ProdID)
        Me.lblProdID.Text = ProdID

        Dim regcode As String
        ' The stored value is examined only when GetKey reports success; a non-numeric value makes
        ' CLng throw, and the Catch sets IsValidCode to False.
        If (AppRegistration.GetKey("Registration", regcode)) Then
            Try
                Dim regposs As Long
                regposs = CLng(regcode)
                Dim regdiv As Double = CLng(regcode) / 1237.0
                ' A code passes when it lies strictly between the two 16-digit bounds and dividing
                ' by 1237, rounding and multiplying back returns the same number, so it must be a
                ' multiple of 1237.
                If (regposs > 1000000000000000 AndAlso _
                    regposs < 9999999999999999 AndAlso _
                    (CLng(regdiv) * 1237 = regposs)) Then
                    Dim ib As Integer
                    Dim formatted As String = ""
                    ib = 0
                    ' Joins four groups of four digits with hyphens, so 1234567890123456 becomes
                    ' 1234-5678-9012-3456.
                    For i As Integer = 1 To 4
                        formatted += regcode.Substring(ib, 4)
                        ib = ib + 4
                        If (i <> 4) Then
                            formatted += "-"
                        End If
                    Next
                    txtbxRegistrationCode.Text = formatted
                    ' Locking the box keeps an accepted stored code from being edited.
                    txtbxRegistrationCode.ReadOnly = True
                    IsValidCode = True
                End If
            Catch
                IsValidCode = False
            End Try
        End If

        If IsValidCode Then
            lbl1.Text = "Bluefield Monitor Software is licensed, not sold. Use of this software is limited to" + _
                " a single personal computer or workstation which is not used as a server."
            lbl2.Text = "A single copy of this software may be made solely for backup or archival " + _
                "purposes."
        End If

        ' The link carries the product ID as the ProgID query parameter, and
        ' lnkRegister_LinkClicked opens whatever is stored here.
        lnkRegister.Links(0).LinkData = "http://www.bluefield.example/WebMonitor/Register.aspx?ProgID=" _
            + ProdID

    End Sub

    Private m_RegistrationCode As Long
    Private m_IsValidCode As Boolean

    Public Property IsValidCode() As Boolean
        Get
            Return m_IsValidCode
        End Get
        Set(ByVal Value As Boolean)
            m_IsValidCode = Value
        End Set
    End Property

    Public Property RegistrationCode() As Long
        Get
            Return m_RegistrationCode
        End Get
        Set(ByVal Value As Long)
            m_RegistrationCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Hyphens are removed first, so grouped and plain entries both work. This only ever sets
    ''' IsValidCode to True and stores the number; a failing or non-numeric entry leaves the earlier
    ''' state unchanged.
    ''' </summary>
    Private Sub ValidateTxtBx()
        Dim tempCode As String = txtbxRegistrationCode.Text
        tempCode = tempCode.Replace("-", "")
        Try
            Dim testIntRegCode As Long = CLng(tempCode)
            Dim testDivRegCode As Double = testIntRegCode / 1237.0
            If testIntRegCode > 1000000000000000 AndAlso testIntRegCode < 9999999999999999 AndAlso _
                CLng(testDivRegCode) * 1237 = testIntRegCode Then
                Me.IsValidCode = True
                Me.m_RegistrationCode = testIntRegCode
            End If
        Catch
            'invalid format
        End Try

    End Sub

    ''' <summary>
    ''' Closes only after a passing check; otherwise clears the box and refocuses it for another
    ''' try.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ValidateTxtBx()
        If IsValidCode Then
            Me.Close()
        Else
            MessageBox.Show("The Registration Key You Entered Is Invalid." + vbCrLf + _
                "Please Enter A Valid Registration Key.", "Invalid Registration", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            txtbxRegistrationCode.Text = ""
            txtbxRegistrationCode.Focus()
        End If
    End Sub

    Private Sub lnkRegister_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRegister.LinkClicked
        Try
            ' Failures to start the link target are ignored.
            System.Diagnostics.Process.Start(CType(e.Link.LinkData, String))
        Catch
        End Try
    End Sub

End Class
