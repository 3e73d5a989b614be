Namespace Cylaza.Sysatro.CAS.Core
    Public Class MenuBLL
        ''' <summary>The menu rights the user holds for the module and type (and menu, when given).</summary>
        Public Function GetUserMenuData(hoCode As String, userCode As String, userName As String, moduleCode As String, menuType As String, menuCode As String) As DataTable
            Return DataAccess.GetTable("SELECT menu_code, menu_name FROM menu_right WHERE ho_code = @ho AND user_code = @user AND module = @module" &
                                       " AND menu_type = @type AND (@menu = '' OR menu_code = @menu) ORDER BY menu_code",
                                       "ho", hoCode, "user", userCode, "module", moduleCode, "type", menuType, "menu", If(menuCode, ""))
        End Function
    End Class
End Namespace
