Namespace Cylaza.Mediware.CAS.Core
    Public Class MenuBLL
        ''' <summary>
        ''' The menu rights granted to the user in the hospital for the module and menu type:
        ''' CMENU_UNIQUEID.
        ''' </summary>
        Public Function GetUserMenuData(sHoCode As String, sUsCode As String, sUsName As String, sModule As String, sMenuType As String, sMenuCode As String) As DataTable
            Return GetTable("SELECT CMENU_UNIQUEID FROM UserMenuRight WHERE HO_CODE = ? AND US_CODE = ? AND MODULE = ? AND MENU_TYPE = ?", sHoCode, sUsCode, sModule, sMenuType)
        End Function
    End Class
End Namespace
