Option Strict On
Option Explicit On

Namespace WebApplication2
Partial Public Class WebForm1

    '''<summary>
    '''Text1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Text1 As System.Web.UI.HtmlControls.HtmlInputText

End Class
End Namespace
