Option Strict On
Option Explicit On 

Imports System
Imports System.Reflection
Imports System.Windows.Forms

Public Class AboutForm

	Public Sub New()
		MyBase.New()
	
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub AboutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


		' All three attributes must be declared on the assembly, because their values are read
		' below without checking for Nothing.
		Dim company As AssemblyCompanyAttribute = CType(AssemblyCompanyAttribute.GetCustomAttribute(Assembly.GetExecutingAssembly, GetType(AssemblyCompanyAttribute)), AssemblyCompanyAttribute)
		Dim copyright As AssemblyCopyrightAttribute = CType(AssemblyCopyrightAttribute.GetCustomAttribute(Assembly.GetExecutingAssembly, GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
		Dim description As AssemblyDescriptionAttribute = CType(AssemblyDescriptionAttribute.GetCustomAttribute(Assembly.GetExecutingAssembly, GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute)

		lblCompany.Text = company.Company
		lblCopyright.Text = copyright.Copyright
		lblDescription.Text = description.Description
		lblVersion.Text = "Version: " & Application.ProductVersion

		' Sets the target of the link label's first link, which the LinkClicked handler passes to
		' Process.Start.
		lnk355DS.Links(0).LinkData = "http://www.northwind.example/"

	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub

	Private Sub lnk355DS_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk355DS.LinkClicked
		Try
			System.Diagnostics.Process.Start(CStr(e.Link.LinkData))
		Catch ex As System.Exception
		End Try
	End Sub

	Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
		Try
			System.Diagnostics.Process.Start("MSInfo32.exe")
		Catch ex As System.Exception
		End Try
	End Sub
End Class
