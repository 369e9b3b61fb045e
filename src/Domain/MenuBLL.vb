Namespace Cylaza.Mediware.CAS.Domain

    Public Class MenuBLL

        ''' <summary>The rights (CMENU_UNIQUEID) of a user in one module and menu type; an empty filter lists them all.</summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String, ByVal moduleCode As String, ByVal menuType As String, ByVal filter As String) As DataTable
            Return DataAccess.Query("SELECT cmenu_uniqueid FROM usermenu WHERE ho_code = @p0 AND user_code = @p1 AND module_code = @p2 AND menu_type = @p3 AND (@p4 = '' OR cmenu_uniqueid = @p4)",
                                    hoCode, userCode, moduleCode, menuType, filter)
        End Function

    End Class

End Namespace
