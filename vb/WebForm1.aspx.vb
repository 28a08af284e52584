Option Strict Off
Option Explicit On

Namespace WebApplication2
	Public Class WebForm1 : Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	'Do not modify it using the code editor.

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		End Sub

	''' <summary>
	''' Names must match control IDs in the markup, or the field stays Nothing.
	''' </summary>
	Protected WithEvents Button1 As System.Web.UI.WebControls.Button
	Protected WithEvents LinkButton1 As System.Web.UI.WebControls.LinkButton
	Protected WithEvents CheckBox1 As System.Web.UI.WebControls.CheckBox
	Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
	Protected WithEvents ListBox1 As System.Web.UI.WebControls.ListBox

	''' <summary>
	''' This runs InitializeComponent during Init, so its wiring is done before Page_Load.
	''' </summary>
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	''' <summary>
	''' Runs on postbacks too, after the posted Text1 value is restored; guard initial values with
	''' IsPostBack so user input isn't overwritten.
	''' </summary>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here
	End Sub

	End Class
End Namespace
