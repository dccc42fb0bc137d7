Option Strict On
Option Explicit On

Partial Public Class Reports_ReportCompareReceipt

    '''<summary>
    '''DdlProductLevel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DdlProductLevel As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo1 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''Rdo1_DdlDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo1_DdlDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo1_DdlMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo1_DdlMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo1_DdlYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo1_DdlYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DdlViewReport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DdlViewReport As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo2 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''Rdo2_DdlMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo2_DdlMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo2_DdlYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo2_DdlYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''BtnShowReport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnShowReport As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Rdo3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''Rdo3s_DdlDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3s_DdlDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo3s_DdlMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3s_DdlMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo3s_DdlYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3s_DdlYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo3e_DdlDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3e_DdlDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo3e_DdlMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3e_DdlMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Rdo3e_DdlYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Rdo3e_DdlYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Print control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Print As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''TextHearder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextHearder As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ReportDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ReportDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''GvReport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GvReport As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
