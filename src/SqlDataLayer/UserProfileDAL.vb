Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.SqlDataLayer
    Public Class UserProfileDAL
        ' The rights of a user on a menu of a module in a hospital; none where no row stands.
        Public Function GetUserRightsByUniqueid(userCode As String, moduleCode As String, menuCode As String, hoCode As String) As UserRightsDto
            Dim rights As New UserRightsDto
            Dim dt As DataTable = SqlHelper.GetTable("SELECT can_add, can_edit, can_delete FROM user_rights WHERE us_code = @p0 AND module = @p1 AND menu = @p2 AND ho_code = @p3", userCode, moduleCode, menuCode, hoCode)
            If dt.Rows.Count > 0 Then
                rights.Add = dt.Rows(0)("can_add")
                rights.Edit = dt.Rows(0)("can_edit")
                rights.Delete = dt.Rows(0)("can_delete")
            End If
            Return rights
        End Function
    End Class
End Namespace
