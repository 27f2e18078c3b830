Imports Datamate.Mediware.CAS.SqlDataLayer

Namespace Datamate.Mediware.CAS.Domain

    Public Class UserProfileBLL

        Public Function GetUserGroups(ByVal strUserCode As String) As DataTable
            ' Returns the hospitals whose UserGroups rows name this user, as MH_CODE and MHC_DESC,
            ' ordered by name.
            Return New UserProfileDAL().GetUserGroups(strUserCode)
        End Function
    End Class
End Namespace
