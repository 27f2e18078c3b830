Namespace Datamate.Mediware.CAS.SqlDataLayer

    Public Class InsuranceDAL

        Public Function GetHospital() As DataTable
            ' The quoted aliases keep upper-case column names, which callers use as MH_CODE and
            ' MHC_DESC.
            Return DBHelper.GetDataTable("SELECT Mh_Code AS ""MH_CODE"", Mhc_Desc AS ""MHC_DESC"" FROM Hospital ORDER BY Mhc_Desc")
        End Function

        Public Function CheckHospital() As DataTable
            ' There is no WHERE clause, so the table has one row per HospitalSettings row, and
            ' none when that table is empty.
            Return DBHelper.GetDataTable("SELECT CentralHospital AS ""CENTRALHOSPITAL"" FROM HospitalSettings")
        End Function
    End Class
End Namespace
