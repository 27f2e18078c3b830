Imports Datamate.Mediware.CAS.Core
Imports Datamate.Mediware.CAS.SqlDataLayer

Namespace Datamate.Mediware.CAS.Domain

    Public Class SettingsBLL

        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' Reports whether the installation uses a central store. It is false when
            ' HospitalSettings is empty.
            Return New SettingsDAL().GetHospitalSettings()
        End Function
    End Class
End Namespace
