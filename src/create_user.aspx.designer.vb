Option Strict On
Option Explicit On

Partial Public Class _createuser

    '''<summary>
    '''TextBox1 control.
    '''</summary>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TextBox2 control.
    '''</summary>
    Protected WithEvents TextBox2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator01 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator01 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Label9 control.
    '''</summary>
    Protected WithEvents Label9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Drop02 control.
    '''</summary>
    Protected WithEvents Drop02 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Label7 control.
    '''</summary>
    Protected WithEvents Label7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TextBox7 control.
    '''</summary>
    Protected WithEvents TextBox7 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblMsg control.
    '''</summary>
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ValidationSummary01 control.
    '''</summary>
    Protected WithEvents ValidationSummary01 As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''cmdSubmit control.
    '''</summary>
    Protected WithEvents cmdSubmit As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdDelete control.
    '''</summary>
    Protected WithEvents cmdDelete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdReset control.
    '''</summary>
    Protected WithEvents cmdReset As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdSearch control.
    '''</summary>
    Protected WithEvents cmdSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblselect control.
    '''</summary>
    Protected WithEvents lblselect As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''DropSearch control.
    '''</summary>
    Protected WithEvents DropSearch As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''TxtSearch control.
    '''</summary>
    Protected WithEvents TxtSearch As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cmdFilter control.
    '''</summary>
    Protected WithEvents cmdFilter As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdSearchClose control.
    '''</summary>
    Protected WithEvents cmdSearchClose As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''GridPanel control.
    '''</summary>
    Protected WithEvents GridPanel As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''GV control.
    '''</summary>
    Protected WithEvents GV As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''SearchPanel control.
    '''</summary>
    Protected WithEvents SearchPanel As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
