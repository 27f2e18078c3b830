Imports Datamate.Mediware.CAS.Core

Namespace Datamate.Mediware.CAS.SqlDataLayer

    Public Class UserProfileDAL

        Public Function GetUserGroups(ByVal strUserCode As String) As DataTable
            ' The inner join drops any UserGroups hospital code that has no Hospital row. The
            ' quoted aliases keep MH_CODE and MHC_DESC in upper case.
            Return DBHelper.GetDataTable("SELECT Hospital.Mh_Code AS ""MH_CODE"", Hospital.Mhc_Desc AS ""MHC_DESC"" FROM UserGroups JOIN Hospital ON Hospital.Mh_Code = UserGroups.Mh_Code WHERE UserGroups.User_Code = $1 ORDER BY Hospital.Mhc_Desc", strUserCode)
        End Function

        Public Function GetUserRightsByUniqueid(ByVal strUserCode As String, ByVal strModule As String, ByVal strUniqueId As String, ByVal strHoCode As String) As UserRightsDto
            ' strHoCode is matched against Mh_Code. With no matching row, Add is false. With
            ' several matching rows, only the first is read.
            Dim dt As DataTable = DBHelper.GetDataTable("SELECT Ur_Add FROM UserRights WHERE User_Code = $1 AND Ur_Module = $2 AND Ur_UniqueId = $3 AND Mh_Code = $4", strUserCode, strModule, strUniqueId, strHoCode)
            Return New UserRightsDto With {.Add = dt.Rows.Count > 0 AndAlso CBool(dt.Rows(0)("Ur_Add"))}
        End Function
    End Class
End Namespace
