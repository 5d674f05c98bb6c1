Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The users' menu rights.</summary>
    Public Class MenuBLL
        ''' <summary>The rights (CMENU_UNIQUEID) of a user in a module's menu of one type; userName and menuId are not used here.</summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String,
                                        ByVal moduleCode As String, ByVal menuType As String, ByVal menuId As String) As DataTable
            Return GetTable("SELECT cmenu_uniqueid FROM usermenu WHERE ho_code = @p0 AND user_code = @p1 AND mdc_code = @p2 AND cmenu_type = @p3",
                            hoCode, userCode, moduleCode, menuType)
        End Function
    End Class
End Namespace
