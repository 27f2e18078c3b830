Imports Datamate.Mediware.CAS.SqlDataLayer

Namespace Datamate.Mediware.CAS.Domain

    Public Class InsuranceBLL

        Public Function GetHospital() As DataTable
            ' Uses a new InsuranceDAL on each call and returns hospitals as MH_CODE and MHC_DESC,
            ' ordered by name.
            Return New InsuranceDAL().GetHospital()
        End Function

        Public Function CheckHospital() As DataTable
            ' Returns the CentralHospital column of every HospitalSettings row, named
            ' CENTRALHOSPITAL.
            Return New InsuranceDAL().CheckHospital()
        End Function
    End Class
End Namespace
