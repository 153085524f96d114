Partial Public Class OP_OutPatientHome

    '''<summary>
    '''releaseRC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents releaseRC As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''releaseVSC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents releaseVSC As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''Span1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span3 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span4 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span5 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span6 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ddlType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Span7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span7 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ddlCustomer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlCustomer As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Span8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Span8 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ddlBillSerial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlBillSerial As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Updatepanel_Master1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Updatepanel_Master1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''trSum control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trSum As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trTopup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trTopup As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trRecipt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trRecipt As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trDue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDue As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''upPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upPrint As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''hidBkslno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBkslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btVisitCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btVisitCancel As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''txtReason control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReason As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ddlAuthority control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlAuthority As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property
End Class
