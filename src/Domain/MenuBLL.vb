Namespace Cylaza.Mediware.CAS.Domain
    Public Class MenuBLL
        ''' <summary>
        ''' The rights (CMENU_UNIQUEID) of the user in the hospital and module.
        ''' </summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String, ByVal moduleCode As String, ByVal menuType As String, ByVal parentMenu As String) As DataTable
            Return DbHelper.Query("SELECT CMENU_UNIQUEID FROM USER_RIGHTS WHERE MH_CODE = @p0 AND US_CODE = @p1 AND MODULE = @p2", hoCode, userCode, moduleCode)
        End Function
    End Class
End Namespace
