' STAND-IN for the larger program's sign-in page, which is not in this repository. It checks no
' password: /Login.aspx?UserCode=..&HoCode=..&UserName=..&OpCounter=.. puts those four values into
' the session, as the real sign-in does, and sends the browser on to the outpatient home page.
Namespace ASP
    Public Class login_aspx
        Inherits System.Web.UI.Page
        Implements System.Web.SessionState.IRequiresSessionState

        Protected Overrides Sub OnLoad(e As EventArgs)
            For Each sKey As String In {"UserCode", "HoCode", "UserName", "OpCounter"}
                Session(sKey) = Request.QueryString(sKey)
            Next
            Response.Redirect("~/OP/OPHome.aspx")
        End Sub
    End Class
End Namespace
