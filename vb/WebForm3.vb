Imports System.Data.Oledb

Namespace WebApplication2
Public Class WebForm3
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim selectCMD As OleDbCommand
        Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath("temp.mdb"))
        Dim reader As OleDbDataReader
        Dim command As String = "select * from uploadfile Where id=@id"
        selectCMD = New OleDbCommand(command, connection)
        selectCMD.Parameters.Add(New OleDbParameter("@id", OleDbType.Integer))
        selectCMD.Parameters("@id").Value = Request.QueryString("id")
        connection.Open()
        Try
            reader = selectCMD.ExecuteReader()
            If reader.Read() Then
                ' The content type is whatever the uploading browser reported, stored unchanged by the
                ' upload page.
                Response.ContentType = CType(reader("fileContentType"), String)
                ' nosniff stops the browser from guessing a type other than the one sent, and sandbox runs
                ' any served HTML without scripts in a separate origin; both headers must be set before
                ' the body is written.
                Response.AddHeader("X-Content-Type-Options", "nosniff")
                Response.AddHeader("Content-Security-Policy", "sandbox")
                Response.BinaryWrite(CType(reader("filebody"), Byte()))
            End If
        Finally
            connection.Close()
        End Try
    End Sub

End Class
End Namespace
