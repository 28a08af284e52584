' Stores one uploaded file, with a short introduction text, as a row in an Access database opened
' through the Jet OLE DB provider. When Enter_Click runs, it collects the posted file's name, byte
' length and content type and the text box's text. It then copies the whole upload into a byte
' array and inserts everything, with the current time, into the uploadfile table of temp.mdb in
' the page's folder. The browser is then redirected to index.aspx.
Imports System.IO
Imports System.Data.Oledb

Namespace WebApplication2
Public Class WebForm2
    Inherits System.Web.UI.Page
    Protected WithEvents uploadfile As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents enter As System.Web.UI.WebControls.Button
    Protected WithEvents intro As System.Web.UI.WebControls.TextBox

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

    Public Sub Enter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim filename, filecontenttype, getintro As String
        ' Only the last path segment of the client-supplied name is kept, so "C:\docs\a.txt"
        ' becomes "a.txt".
        filename = Path.GetFileName(uploadfile.PostedFile.FileName)
        Dim filesize As Long = uploadfile.PostedFile.ContentLength
        filecontenttype = uploadfile.PostedFile.ContentType
        getintro = intro.Text


        ' An upper bound of filesize - 1 gives exactly filesize bytes: a 1024-byte upload yields
        ' indices 0 to 1023, and an empty upload yields an empty array.
        Dim filebody As Byte() = New [Byte](filesize - 1) {}
        Dim read As System.IO.Stream = uploadfile.PostedFile.InputStream
        read.Read(filebody, 0, filesize)

        Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath("temp.mdb"))
        ' OLE DB binds parameters by position, not by name, so the Add calls below must follow the
        ' order of the Values list.
        Dim command As OleDbCommand = New OleDbCommand("Insert Into uploadfile(filename,filesize,filebody,fileintro,fileContentType,submit_date) Values(@filename,@filesize,@filebody,@fileintro,@fileContentType,@Submit_Date)", connection)

        command.Parameters.Add(New OleDbParameter("@filename", OleDbType.Char, 50))
        command.Parameters("@filename").Value = filename
        command.Parameters.Add(New OleDbParameter("@filesize", OleDbType.Integer))
        command.Parameters("@filesize").Value = filesize
        command.Parameters.Add(New OleDbParameter("@filebody", OleDbType.Binary))
        command.Parameters("@filebody").Value = filebody
        command.Parameters.Add(New OleDbParameter("@fileintro", OleDbType.Char, 250))
        command.Parameters("@fileintro").Value = getintro
        command.Parameters.Add(New OleDbParameter("@fileContentType", OleDbType.Char, 50))
        command.Parameters("@fileContentType").Value = filecontenttype
        command.Parameters.Add(New OleDbParameter("@submit_date", OleDbType.Date))
        ' Now is the web server's local time.
        command.Parameters("@submit_date").Value = Now
        connection.Open()
        command.ExecuteNonQuery()
        connection.Close()
        ' This is reached only after the insert succeeds, because an exception from Open or
        ' ExecuteNonQuery ends the method first.
        Response.Redirect("index.aspx")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

End Class
End Namespace
