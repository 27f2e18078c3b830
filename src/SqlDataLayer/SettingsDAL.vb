Imports Datamate.Mediware.CAS.Core

Namespace Datamate.Mediware.CAS.SqlDataLayer

    Public Class SettingsDAL

        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim dt As DataTable = DBHelper.GetDataTable("SELECT CentralStore FROM HospitalSettings")
            ' PostgreSQL returns the unquoted column as centralstore. DataTable name lookup
            ' ignores case when there is no exact match, so "CentralStore" still finds it. Only
            ' the first row is read, and an empty table gives false.
            Return New HospitalSettingsDto With {.CentralStore = dt.Rows.Count > 0 AndAlso CBool(dt.Rows(0)("CentralStore"))}
        End Function
    End Class
End Namespace
